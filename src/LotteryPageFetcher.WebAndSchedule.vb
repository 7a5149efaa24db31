Imports System.Threading
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms

Partial Public Class LotteryPageFetcher

    '控制结束所有正在执行中的命令
    Public stopxc As Boolean
    ''' <summary>
    ''' Holds one "HH:mm" deadline text per period, kept parallel to _periodNumbers so that the same
    ''' index describes the same period; BuildPeriodSchedule refills both lists together.
    ''' </summary>
    Dim cn理论截止时间Arr As New List(Of String)
    ''' <summary>
    ''' Last value computed by 返回理论销售截止时间(Integer), which includes the early-cutoff seconds already
    ''' subtracted.
    ''' </summary>
    Dim _salesDeadline As Date

    '请求线程读取的参数
    Structure GetRequestParams
        ''' <summary>
        ''' Copied in by FetchPageByGet before the worker thread starts, so the thread and its
        ''' callback read the values from here instead of taking arguments.
        ''' </summary>
        Dim RefPageUri As Uri
        Dim Cookies As String
        Dim GetPageUri As Uri
    End Structure
    ''' <summary>
    ''' Same role as GetRequestParams for PostPage, plus the form body and an optional proxy
    ''' address.
    ''' </summary>
    Structure PostRequestParams
        Dim RefPageUri As Uri
        Dim Cookies As String
        Dim PostPageUri As Uri
        Dim PostMsg As String
        Dim Proxy As String
    End Structure
    ''' <summary>
    ''' Shared between the UI thread and the response callback: the callback writes the updated
    ''' cookie header back into Cookies, and FetchPageByGet then returns it to its caller.
    ''' </summary>
    Dim get参数 As GetRequestParams
    Dim post参数 As PostRequestParams
    '当前的GET请求，超时后中止，旧请求的回调不再写结果
    Dim _getRequest As HttpWebRequest
    '请求已失败结束，不必再等
    Dim _requestFailed As Boolean

    '读取的网页源码
    Partial Public Class 返回网页源码
        Dim _encoding As Encoding
        Dim _pageSource As String
        ''' <summary>
        ''' Used as the loop counter in j, so after a call it holds the number of the last attempt
        ''' made.
        ''' </summary>
        Dim _retryCount As Integer

        Public Sub New()
            webClient = New WebClient
        End Sub
        Dim WithEvents webClient As WebClient

        ''' <summary>
        ''' 下载地址并按编码解码，失败时重试，全部失败返回 ""
        ''' </summary>
        Public Function j(ByVal 地址 As String, ByVal 编码 As Encoding) As String
            ' Tries the download up to three times and silently drops every exception; if all
            ' three attempts fail, the caller gets "" and cannot tell why.
            _encoding = 编码
            For _retryCount = 1 To 3
                Try
                    _pageSource = _encoding.GetString(webClient.DownloadData(地址))
                    Return _pageSource
                Catch ex As Exception
                End Try
            Next
            Return ""
        End Function
    End Class


    ''' <summary>
    ''' 指定网址读网页源码
    ''' </summary>
    ''' <param name="地址"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function 返回网页源码2(ByVal 地址 As String) As String
        ' WebBrowser is an ActiveX control, so this needs an STA UI thread; Application.DoEvents
        ' in the loop lets the page load while the method waits.
        Using web As New System.Windows.Forms.WebBrowser
            Dim sw As New Stopwatch
            web.Url = New Uri(地址)
            sw.Restart()
            web.Refresh(WebBrowserRefreshOption.Completely)
            '注意下面的10000，可按台网的实况情况适当加大时间。
            Do While ((web.ReadyState = WebBrowserReadyState.Complete) = False AndAlso sw.ElapsedMilliseconds < 10000)
                Application.DoEvents()
            Loop
            sw.Stop()
            Return web.DocumentText
        End Using
    End Function

    ''' <summary>
    ''' 异步，不带POST的
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function FetchPageByGet(ByVal Ref页面Uri As Uri, ByRef Cookies As String, ByVal Get页面Uri As Uri) As String
        get参数.RefPageUri = Ref页面Uri
        get参数.Cookies = Cookies
        get参数.GetPageUri = Get页面Uri

        ' Raises the per-host connection limit for the whole process, not only for this request.
        ServicePointManager.DefaultConnectionLimit = 10000
        ' "" stands for "no answer yet", so a page with an empty body keeps the loop below waiting
        ' until the timeout.
        _pageResult = ""
        _requestFailed = False
        Dim threadreceive As New Threading.Thread(New ThreadStart(AddressOf RunGetRequest))
        Dim sw As New Stopwatch
        threadreceive.IsBackground = True
        threadreceive.Start()
        sw.Restart()
        ' Pumps UI messages while waiting and stops on a result, a reported failure, 20 seconds,
        ' or stopxc being set from elsewhere; stopxc is not reset here.
        While _pageResult = "" And Not _requestFailed And sw.ElapsedMilliseconds < 20000
            Application.DoEvents()
            If stopxc = True Then Exit While
        End While
        sw.Stop()
        ' Clearing _getRequest makes any response callback that arrives late fail the identity
        ' check in OnGetResponse, so it cannot overwrite _pageResult for the next call.
        threadreceive.Abort()
        If _getRequest IsNot Nothing Then _getRequest.Abort()
        _getRequest = Nothing
        ' Hands back the cookie header refreshed by OnGetResponse, or the unchanged input if no
        ' response arrived.
        Cookies = get参数.Cookies
        Return _pageResult
    End Function
    ''' <summary>
    ''' 不带POST的，以上请求参数，减少跨线程调用
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunGetRequest()
        System.GC.Collect()
        ' Published before any setup so FetchPageByGet can abort it and OnGetResponse can
        ' recognise it as current.
        Dim request As HttpWebRequest = WebRequest.Create(get参数.GetPageUri)
        _getRequest = request
        Try
            request.Method = "GET"
            request.Timeout = 20000
            request.ReadWriteTimeout = request.Timeout
            ' A null RefPageUri throws here; the Catch below then marks the request as failed, so
            ' the waiting loop ends at once.
            request.Referer = get参数.RefPageUri.AbsoluteUri
            request.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            request.KeepAlive = True
            request.Proxy = Nothing
            request.CookieContainer = New CookieContainer
            ' Cookies must be in Set-Cookie header form (comma-separated); a malformed string
            ' throws and ends up in the Catch.
            request.CookieContainer.SetCookies(get参数.GetPageUri, get参数.Cookies)
            ' Returns immediately; the worker thread then finishes and OnGetResponse runs later on
            ' a thread-pool thread.
            request.BeginGetResponse(New AsyncCallback(AddressOf OnGetResponse), request)
        Catch e As Exception
            request.Abort()
            _requestFailed = True
        End Try
    End Sub
    ''' <summary>
    ''' 回调
    ''' </summary>
    ''' <param name="ar"></param>
    ''' <remarks></remarks>
    Private Sub OnGetResponse(ByVal ar As IAsyncResult)
        Dim request As HttpWebRequest = TryCast(ar.AsyncState, HttpWebRequest)
        Dim response As HttpWebResponse
        ' Drops callbacks from requests that FetchPageByGet has already abandoned.
        If request IsNot _getRequest Then Return
        Try
            ' Timeouts and HTTP error statuses both surface as exceptions here, and the request is
            ' then reported as failed.
            response = TryCast(request.EndGetResponse(ar), HttpWebResponse)
        Catch e As Exception
            _pageResult = ""
            request.Abort()
            _requestFailed = True
            Return
        End Try
        Dim streamResponse As StreamReader = New StreamReader(response.GetResponseStream(), _responseEncoding)
        Try
            If ar Is Nothing Then Return
            ' The container now also holds cookies set by the response, so the returned header
            ' merges the old and new ones.
            get参数.Cookies = request.CookieContainer.GetCookieHeader(get参数.GetPageUri)
            get参数.Cookies = get参数.Cookies.Replace("; expires=GMT", "")
            ' Reads the whole body with the shared _responseEncoding; a non-empty result is what
            ' ends the waiting loop.
            _pageResult = streamResponse.ReadToEnd
            request.Abort()
            response.Close()
            streamResponse.Close()
        Catch e As Exception
            request.Abort()
            response.Close()
            streamResponse.Close()
            Return
        End Try
    End Sub


    ''' <summary>
    ''' 异步，带POST的
    ''' </summary>
    ''' <remarks></remarks>
    Private Function PostPage(ByVal Ref页面Uri As Uri, ByRef Cookies As String, ByVal Post页面Uri As Uri, ByVal Post正文 As String, ByVal 代理 As String) As String
        ' Unlike FetchPageByGet, this waits at most 10 seconds, ignores stopxc, and does not write
        ' the cookies back to the ByRef argument.
        post参数.RefPageUri = Ref页面Uri
        post参数.Cookies = Cookies
        post参数.PostPageUri = Post页面Uri
        post参数.PostMsg = Post正文
        post参数.Proxy = 代理

        ServicePointManager.DefaultConnectionLimit = 10000
        _pageResult = ""
        _requestFailed = False
        Dim threadreceive As New Threading.Thread(New ThreadStart(AddressOf RunPostRequest))
        Dim sw As New Stopwatch
        threadreceive.IsBackground = True
        threadreceive.Start()
        sw.Restart()
        While _pageResult = "" And Not _requestFailed And sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
        End While
        sw.Stop()
        threadreceive.Abort()
        Return _pageResult
    End Function
    ''' <summary>
    ''' POST
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunPostRequest()
        System.GC.Collect()
        Dim request As HttpWebRequest = WebRequest.Create(post参数.PostPageUri)
        Try
            request = WebRequest.Create(post参数.PostPageUri)
            request.Method = "POST"
            request.Accept = "text/html, application/xhtml+xml, */*"
            request.Headers.Item("Cache-Control") = "no-cache"
            request.Timeout = 20000
            request.ReadWriteTimeout = request.Timeout
            request.Headers.Set(HttpRequestHeader.CacheControl, "no-cache")
            request.Referer = post参数.RefPageUri.AbsoluteUri
            request.ContentType = "application/x-www-form-urlencoded"
            request.UserAgent = "Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET4.0C; .NET4.0E; .NET CLR 2.0.50727; .NET CLR 3.0.30729; .NET CLR 3.5.30729; InfoPath.3; CIBA)"
            request.KeepAlive = True
            request.Proxy = Nothing
            request.CookieContainer = New CookieContainer
            request.CookieContainer.SetCookies(post参数.PostPageUri, post参数.Cookies)
            ' A non-empty proxy address overrides the Proxy = Nothing set above; Nothing or ""
            ' sends the request directly.
            If post参数.Proxy IsNot Nothing AndAlso post参数.Proxy <> "" Then
                request.Proxy = New WebProxy(post参数.Proxy)
            End If
            ' The form body is sent as UTF-8, and ContentLength must be set before the request
            ' stream is opened.
            Dim py As Byte() = System.Text.Encoding.UTF8.GetBytes(post参数.PostMsg)
            request.ContentLength = py.Length
            ' Writing the body is synchronous on this worker thread; only the response is awaited
            ' asynchronously.
            Dim os As System.IO.Stream = request.GetRequestStream()
            os.Write(py, 0, py.Length)
            os.Close()
            request.BeginGetResponse(New AsyncCallback(AddressOf OnPostResponse), request)
        Catch e As Exception
            request.Abort()
            _requestFailed = True
        End Try
    End Sub
    ''' <summary>
    ''' 回调
    ''' </summary>
    ''' <param name="ar"></param>
    ''' <remarks></remarks>
    Private Sub OnPostResponse(ByVal ar As IAsyncResult)
        ' No identity check here, so a late callback can still set _pageResult after PostPage has
        ' returned.
        Dim request As HttpWebRequest = TryCast(ar.AsyncState, HttpWebRequest)
        Dim response As HttpWebResponse
        Try
            response = TryCast(request.EndGetResponse(ar), HttpWebResponse)
        Catch e As Exception
            _pageResult = ""
            request.Abort()
            _requestFailed = True
            Return
        End Try
        Dim streamResponse As StreamReader = New StreamReader(response.GetResponseStream(), _responseEncoding)
        Try
            If ar Is Nothing Then Return
            _pageResult = streamResponse.ReadToEnd
            request.Abort()
            response.Close()
            streamResponse.Close()
        Catch e As Exception
            request.Abort()
            response.Close()
            streamResponse.Close()
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Unicode declaration so the StringBuilder receives UTF-16 text; size is in and out: the
    ''' buffer length going in, the required length coming back when the buffer is too small.
    ''' </summary>
    Private Declare Unicode Function InternetGetCookieEx Lib "wininet.dll" (ByVal url As String, ByVal cookieName As String, ByVal cookieData As StringBuilder, ByRef size As Integer, ByVal flags As Integer, ByVal reserved As IntPtr) As Boolean

    ''' <summary>
    '''  Cookies读取函数，返回格式为 text1=a; text2=b; text3=c
    ''' </summary>
    ''' <param name="url">网页地址。注意，需要包括www,如http://www.abc.com/</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetInternetCookie(ByVal url As String) As String
        Const bufferSize As Integer = 256
        Dim size As Integer = bufferSize
        Dim cookieData As StringBuilder = New StringBuilder(bufferSize)
        ' First tries a 256-character buffer; when the call fails, size has been set to the length
        ' needed and the call is repeated once with a buffer that large.
        If InternetGetCookieEx(url, Nothing, cookieData, size, 8192, IntPtr.Zero) Then
        Else
            ' 需要的缓冲区大,Size包含需要的长度
            If size < 0 Then
                ' A negative size is taken as no usable length, so Nothing is returned instead of
                ' retrying.
                Return Nothing
            End If
            '使用足够长度的缓冲区
            cookieData = New StringBuilder(size)
            If Not InternetGetCookieEx(url, Nothing, cookieData, size, 8192, IntPtr.Zero) Then
                Return Nothing
            End If
        End If
        ' Adds a space after each separator to give the "a=1; b=2" form.
        Return cookieData.ToString().Replace(";", "; ")
    End Function
    ''' <summary>
    ''' Cookies保存函数
    ''' </summary>
    ''' <param name="file"></param>
    ''' <param name="cookieJar"></param>
    ''' <remarks></remarks>
    Public Shared Sub WriteCookiesToDisk(ByVal file As String, ByVal cookieJar As CookieContainer)
        ' File.Create truncates an existing file first, so a failed serialization leaves an empty
        ' or partial file behind.
        Using stream As Stream = System.IO.File.Create(file)
            Try
                Console.Out.Write("Writing cookies to disk... ")
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                formatter.Serialize(stream, cookieJar)
                Console.Out.WriteLine("Done.")
            Catch e As Exception
                Console.Out.WriteLine(("Problem writing cookies to disk: " + e.GetType.ToString))
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Cookies读取函数
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadCookiesFromDisk(ByVal file As String) As CookieContainer
        ' Any failure, including a missing file or data that is not a CookieContainer, yields a
        ' new empty container instead of an exception.
        Try
            Using stream As Stream = System.IO.File.Open(file, FileMode.Open)
                Console.Out.Write("Reading cookies from disk... ")
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Console.Out.WriteLine("Done.")
                Return CType(formatter.Deserialize(stream), CookieContainer)
            End Using
        Catch e As Exception
            Console.Out.WriteLine(("Problem reading cookies from disk: " + e.GetType.ToString))
            Return New CookieContainer
        End Try
    End Function

    ''' <summary>
    ''' DES算法加密
    ''' </summary>
    ''' <param name="str">加密对象</param>
    ''' <param name="EncryptKey">密钥</param>
    ''' <returns></returns>
    Public Function Encrypt(ByVal str As String, ByVal EncryptKey As String) As String
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()
        ' Unicode uses two bytes per character and DES needs an 8-byte key, so EncryptKey must be
        ' exactly four characters or CreateEncryptor throws; the same bytes also serve as the IV.
        Dim Key() As Byte = System.Text.Encoding.Unicode.GetBytes(EncryptKey)
        Dim InData() As Byte = System.Text.Encoding.Unicode.GetBytes(str)
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(Key, Key), System.Security.Cryptography.CryptoStreamMode.Write)
        cs.Write(InData, 0, InData.Length)
        cs.FlushFinalBlock()
        ' FlushFinalBlock above adds the padding, and the ciphertext is returned as Base64 so it
        ' can be stored as text.
        Return Convert.ToBase64String(ms.ToArray)
    End Function
    ''' <summary>
    ''' DES解密过程
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="EncryptKey"></param>
    ''' <returns></returns>
    Public Function Decrypt(ByVal str As String, ByVal EncryptKey As String) As String
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()
        Dim Key() As Byte = System.Text.Encoding.Unicode.GetBytes(EncryptKey)
        ' Expects Base64 produced by Encrypt with the same four-character key; a wrong key or bad
        ' input throws at FlushFinalBlock or FromBase64String.
        Dim InData() As Byte = Convert.FromBase64String(str)
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(Key, Key), System.Security.Cryptography.CryptoStreamMode.Write)
        cs.Write(InData, 0, InData.Length)
        cs.FlushFinalBlock()
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
    End Function


    ''' <summary>
    ''' Rebuilds the period list and its deadlines for the current 彩票名称 on every call; times come
    ''' from Date.Parse of a bare time, and crossing midnight is lost because only HH:mm is kept.
    ''' </summary>
    Private Sub BuildPeriodSchedule()
        _periodNumbers.Clear()
        cn理论截止时间Arr.Clear()
        Dim start As Date
        Dim index彩票 As Integer = Array.IndexOf(全部彩票名称, 彩票名称)
        Dim 最后销售期 As String

        If 彩票名称 = "福彩3D" Then
            最后销售期 = "120"
            start = Date.Parse("20:05")
            ' Periods 001 to 023 run every 5 minutes from 20:05, so 023 is 20:05 + 22×5 min =
            ' 21:55.
            For i = 1 To 23
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(5)
            Next

            ' Periods 024 to 096 run every 10 minutes from 22:50 over midnight: 096 is 22:50 +
            ' 72×10 min = 10:50.
            start = Date.Parse("22:50")
            For i = 24 To 96
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(10)
            Next

            ' Period 97 follows period 96 (10:50).
            start = Date.Parse("11:00")
            ' Periods 097 to 120 run every 5 minutes, so 120 falls at 11:00 + 23×5 min = 12:55.
            For i = 97 To 120
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(5)
            Next
        ElseIf 彩票名称 = "福彩7星彩" Then
            最后销售期 = "096"
            start = Date.Parse("11:50")
            ' Period 083 is 11:50 + 82×10 min = 01:30 after midnight; periods 084 to 096 then run
            ' from 21:10 to 23:10.
            For i = 1 To 83
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(10)
            Next

            start = Date.Parse("21:10")
            For i = 84 To 96
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(10)
            Next
        ElseIf 彩票名称 = "体彩11选5" Then
            最后销售期 = "084"
            ' Start time and period count come from the tables at this game's index in 全部彩票名称; a
            ' name not found gives index −1 and fails there.
            start = Date.Parse(首开时间(index彩票))
            For i = 1 To 一天或年销售期数(index彩票)
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(30)
            Next
        Else
            '地方彩种
            最后销售期 = "096"
            start = Date.Parse(首开时间(index彩票))
            For i = 1 To 一天或年销售期数(index彩票)
                _periodNumbers.Add(Format(i, "000"))
                cn理论截止时间Arr.Add(Format(start, "HH:mm"))
                start = start.AddMinutes(10)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Expects "yyyyMMdd-NNN"; the deadline is the period's listed time on that date minus one
    ''' minute, e.g. 福彩3D period 005 is 20:25, giving 20:24.
    ''' </summary>
    Public Function 返回理论销售截止时间(ByVal 标准期号 As String) As Date
        BuildPeriodSchedule()

        Dim 期号 As String = 标准期号.Split("-")(1)
        ' A period number not in the list gives IndexOf −1 and Item then throws.
        Return Date.Parse(标准期号.Substring(0, 4) & "-" & 标准期号.Substring(4, 2) & "-" & 标准期号.Substring(6, 2) & " " & cn理论截止时间Arr.Item(_periodNumbers.IndexOf(期号))).AddMinutes(-1)

    End Function

    Public Function 返回理论当前销售期(ByVal 提前截止秒数 As Integer) As String
        BuildPeriodSchedule()
        Dim 现在 As Date = Now

        ' Scans in list order and stops at the first entry whose zero-padded "HH:mm" text sorts
        ' after the current time; such strings compare the same as the times they show.
        For i As Integer = 0 To cn理论截止时间Arr.Count - 1
            If cn理论截止时间Arr.Item(i) > Format(现在, "HH:mm") Then
                Dim 截止时间 As Date = Date.Parse(Format(Now, "yyyy-MM-dd ") & cn理论截止时间Arr.Item(i))

                ' Example for 福彩7星彩 with 30 seconds: at 12:05 the first later entry is 12:10
                ' (period 003), and since 12:05 is before 12:09:30, 003 is returned; at 12:09:45
                ' the next period, 004, is returned.
                If DateTime.Compare(现在, 截止时间.AddSeconds(-提前截止秒数)) < 0 Then
                    Return Format(Now, "yyyyMMdd-") & _periodNumbers.Item(i Mod _periodNumbers.Count)
                Else
                    ' Mod wraps the last index back to the first period instead of running past
                    ' the list.
                    Return Format(Now, "yyyyMMdd-") & _periodNumbers.Item((i + 1) Mod _periodNumbers.Count)
                End If
            End If
        Next
        ' When no listed time is later than now, the first period of the list is returned with
        ' today's date.
        Return Format(Now, "yyyyMMdd-") & _periodNumbers(0)
    End Function
    ''' <summary>
    ''' 返回理论销售截止时间
    ''' </summary>
    ''' <param name="提前截止秒数">提前截止的秒数</param>
    ''' <returns></returns>
    Public Function 返回理论销售截止时间(ByVal 提前截止秒数 As Integer) As Date
        BuildPeriodSchedule()

        ' CInt(期号) − 1 is used as the list index, which holds because periods are numbered 001
        ' onward in list order.
        Dim 期号 As String = 返回理论当前销售期(提前截止秒数).Split("-")(1)
        Dim 理论截止 As Date
        理论截止 = Date.Parse(Format(Now, "yyyy-MM-dd ") & cn理论截止时间Arr.Item(CInt(期号) - 1)).AddSeconds(-提前截止秒数)
        ' The result is also kept in _salesDeadline for later use.
        _salesDeadline = 理论截止
        Return 理论截止
    End Function

    '返回理论开奖时间
    Public Function 返回理论开奖时间(ByVal 标准期号 As String) As Date
        ' Draw time is the period's listed time on the date taken from the first eight characters
        ' of 标准期号.
        BuildPeriodSchedule()
        Dim 期号 As String = 标准期号.Split("-")(1)
        Dim 返标准期号钟时间 As Date = Date.Parse(标准期号.Substring(0, 4) & "-" & 标准期号.Substring(4, 2) & "-" & 标准期号.Substring(6, 2))

        ' 福彩3D period 120 and 福彩7星彩 periods 084 and later are dated one day after the date in
        ' 标准期号; every other period uses that date.
        If 彩票名称 = "福彩3D" Then
            If 期号 = "120" Then
                Return Date.Parse(Format(返标准期号钟时间.AddDays(1), "yyyy-MM-dd") & " " & cn理论截止时间Arr.Item(_periodNumbers.IndexOf(期号)))
            Else
                Return Date.Parse(Format(返标准期号钟时间, "yyyy-MM-dd") & " " & cn理论截止时间Arr.Item(_periodNumbers.IndexOf(期号)))
            End If
        ElseIf 彩票名称 = "福彩7星彩" AndAlso CInt(期号) >= 84 Then
            Return Date.Parse(Format(返标准期号钟时间.AddDays(1), "yyyy-MM-dd") & " " & cn理论截止时间Arr.Item(_periodNumbers.IndexOf(期号)))
        Else
            Return Date.Parse(Format(返标准期号钟时间, "yyyy-MM-dd") & " " & cn理论截止时间Arr.Item(_periodNumbers.IndexOf(期号)))
        End If
    End Function

End Class
