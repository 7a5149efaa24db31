Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography

Partial Public Class LotteryPageFetcher
    ''' <summary>
    ''' Fills six parallel tables that share a slot index, with 24 entries each: names, a
    ''' high-frequency flag, a numeric flag, draws per day or year, and first and last draw times.
    ''' Then it builds the per-line message sets and starts the update thread. All of this must
    ''' finish before Start, because UpdateLoop reads 全部彩票名称, _messageSetIndexes and _messageSets on
    ''' its first tick.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        全部彩票名称 = {"", "", "江苏快三", "重庆时时彩", "新疆时时彩", "新疆时时彩", "全天北京赛车pk10", "新疆时时彩", "新疆时时彩", "重庆幸运农场", "全天新疆时时彩", "", "", "", "七星彩", "全天北京赛车pk10", "山东11选5", "广东11选5", "江苏11选5", "新疆时时彩", "新疆时时彩", "福彩时时乐", "新疆时时彩", "福彩时时乐"}
        高频属性 = {False, False, True, True, True, True, True, True, True, True, True, False, False, False, True, True, True, True, True, True, True, True, True, True}
        数字型属性 = {True, True, True, True, True, True, True, False, False, False, False, True, True, False, False, False, True, True, False, True, False, False, False, False}
        一天或年销售期数 = {358, 358, 120, 84, 84, 96, 23, 78, 84, 84, 79, 358, 153, 153, 79, 84, 82, 80, 84, 84, 179, 84, 179, 90}
        首开时间 = {"", "", "09:00:00", "00:10:00", "00:20:00", "00:30:00", "09:30:00", "10:00:00", "09:10:00", "10:10:00", "02:00:20", "", "", "", "19:30:00", "09:10:00", "09:15:00", "09:10:00", "10:10:00", "10:30:00", "05:30:00", "08:40:00", "8:00:00", "9:30:00"}
        末开时间 = {"00:00:00", "00:00:00", "23:00:00", "23:50:00", "23:50:00", "23:59:00", "21:40:00", "02:00:00", "23:10:00", "22:10:00", "04:00:00", "23:59:00", "22:30:00", "23:00:00", "21:30:00", "23:50:00", "23:50:00", "23:00:00", "22:10:00", "22:30:00", "21:30:00", "23:30:00", "19:30:00", "23:00:00"}
        ' The message sets share one layout by position: 0 start, 1 downloaded, 2 updated, 3
        ' already latest, 4 data error, 5 network failure, 6 downloading, 7 file downloaded and
        ' now updating. Some sets have only 8 entries, so reading index 8 or higher from them is
        ' out of range.
        _cqsscMessages = {"开始下载20xx年重庆时时彩", "重庆时时彩20xx年下载成功", "重庆时时彩20xx年更新成功","重庆时时彩已经是最新的了","重庆时时彩20xx数据出错,检查一下原因吧", _
                    "当前网络连接失败,或下载的文件已经过期!", "正在下载20xx年重庆时时彩", "重庆时时彩20xx.xml文件下载成功，现在更新", "20xx.xml文件更新成功", "20xx.xml文件已经最新了"}
        ' This set has the same ten-entry layout as the one above it, so indexes 8 and 9 are
        ' readable here.
        _xjsscMessages = {"开始下载20xx年新疆时时彩", "新疆时时彩20xx年下载成功", "新疆时时彩20xx年更新成功","新疆时时彩.xml已经是最新的了","新疆时时彩20xx数据出错,检查一下原因吧", _
            "当前网络连接失败,或下载的文件已经过期!", "正在下载20xx年新疆时时彩", "新疆时时彩20xx.xml文件下载成功，现在更新", "20xx.xml文件更新成功", "20xx.xml文件已经最新了"}
        ' Ten entries, but indexes 8 and 9 are empty, so reading those positions gives blank
        ' status text rather than an error.
        _jsk3Messages = {"开始下载20xx年江苏快三数据", "江苏快三20xx年下载成功", "江苏快三20xx更新成功", "已经是最新的数据了 : 江苏快三", "江苏快三20xx数据出错,检查一下原因吧", _
                     "当前网络连接失败,或下载的文件已经过期!", "正在下载20xx年江苏快三数据", "江苏快三20xx数据文件下载成功，现在更新", "", ""}

        _qxcMessages = {"开始下载20xx年七星彩数据", "七星彩20xx年下载成功", "七星彩20xx更新成功", "已经是最新的数据了 ： 七星彩", "七星彩20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
                     "正在下载20xx年七星彩数据", "七星彩20xx数据文件下载成功，现在更新", "", ""}

        ' Only eight entries (indexes 0 to 7). Code that reads index 8 or above from this set
        ' fails.
        _bjPk10Messages = {"开始下载20xx年北京赛车pk10数据", "北京赛车pk10 20xx年下载成功", "北京赛车pk10 20xx更新成功", "已经是最新的数据了 : 北京赛车pk10", "北京赛车pk10 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年北京赛车pk10数据", "北京赛车pk10 20xx数据文件下载成功，现在更新"}

        _cqFarmMessages = {"开始下载20xx年重庆幸运农场数据", "重庆幸运农场 20xx年下载成功", "重庆幸运农场 20xx更新成功", "已经是最新的数据了 : 重庆幸运农场", "重庆幸运农场 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
            "正在下载20xx年重庆幸运农场数据", "重庆幸运农场 20xx数据文件下载成功，现在更新"}

        _fcsslMessages = {"开始下载20xx年福彩时时乐数据", "福彩时时乐20xx年下载成功", "福彩时时乐20xx更新成功", "已经是最新的数据了  福彩时时乐", "福彩时时乐 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年福彩时时乐数据", "福彩时时乐20xx数据文件下载成功，现在更新"}

        ' Index 10 holds the data-file error message; indexes 8 and 9 stay empty only to keep that
        ' position.
        _sd11x5Messages = {"开始下载20xx年山东11选5数据", "山东11选5 20xx年下载成功", "山东11选5 20xx更新成功", "已经是最新的数据了 : 山东11选5", "山东11选5 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
            "正在下载20xx年山东11选5数据", "山东11选5 20xx数据文件下载成功，现在更新", "", "", "山东11选5 20xx数据文件数据出错,数据源不稳定,60秒后再尝试更新"}

        _gd11x5Messages = {"开始下载20xx年广东11选5数据", "广东11选5 20xx年下载成功", "广东11选5 20xx更新成功", "已经是最新的数据了 : 广东11选5", "广东11选5 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
            "正在下载20xx年广东11选5数据", "广东11选5 20xx数据文件下载成功，现在更新", "", "", "广东11选5 20xx数据文件数据出错,数据源不稳定,60秒后再尝试更新"}

        ' One-entry sets hold only the "start" message at index 0. That is the only index
        ' UpdateLoop reads, so they still work when chosen there.
        _jx11x5Messages = {"开始下载20xx年江西11选5数据,自动隐藏;version:1.0;qq:100000001"}

        _ssc2014LinkMessages = {"开始下载20xx年时时彩连接,自动隐藏;version:1.0;;2014"}

        _ssc2015LinkMessages = {"开始下载20xx年时时彩连接,自动隐藏;version:1.0;;2015"}

        _pk10LinkMessages = {"开始下载20xx年pk10连接,自动隐藏;version:1.0;;2015"}

        _pk10LinkMessages2 = {"开始下载20xx年pk10连接,自动隐藏;version:1.0;;2015"}

        _dataLinkMessages = {"开始下载20xx年数据,自动隐藏;version:1.0;;2015"}

        _k3ThreeMinMessages = {"开始下载20xx年三分快三数据文件 : ", "三分快三 20xx年下载成功", "三分快三 20xx更新成功", "三分快三已经是最新的数据了", "三分快三 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年三分快三数据文件 : ", "三分快三 20xx数据文件下载成功，现在更新", "", "", "三分快三 20xx数据文件数据出错,数据源不稳定,60秒后再尝试更新", "更新数据失败, 60秒后自动重新更新"}

        _k3FiveMinMessages = {"开始下载20xx年五分快三数据文件 : ", "五分快三 20xx年下载成功", "五分快三 20xx更新成功", "五分快三已经是最新的数据了", "五分快三 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年五分快三数据文件 : ", "五分快三 20xx数据文件下载成功，现在更新", "", "", "五分快三 20xx数据文件数据出错,数据源不稳定,60秒后再尝试更新", "更新数据失败, 60秒后自动重新更新"}

        ' Two entries only. Indexes 0 and 1 are the only readable positions.
        _sx22x5Messages = {"开始下载20xx年山西体彩22x5", "山西体彩22x5"}

        _jiangxiMessages = {"开始下载20xx年江西", "江西"}

        _latestNumberMessages = {"开始下载20xx年获取最新中奖号码_", "重庆时时彩 20xx年下载成功", "重庆时时彩 20xx更新成功", "重庆时时彩 20xx已经是最新的数据了", "重庆时时彩 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
          "正在下载20xx年重庆时时彩数据文件 : "}

        _happyTenMessages = {"开始下载20xx年快乐十分", "快乐十分", "快乐十分 20xx更新成功", "快乐十分已经是最新的数据了", "快乐十分 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年快乐十分"}

        _drawHelperMessages = {"开始下载20xx年下载文件", "奖号助手 20xx年下载成功", "奖号助手 20xx更新成功", "奖号助手已经是最新的数据了", "奖号助手 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
                   "正在下载20xx年下载文件", "奖号助手 20xx数据文件下载成功，现在更新"}

        _pk10Messages = {"开始下载20xx年pk10数据", "pk10 20xx年下载成功", "pk10 20xx更新成功", "已经是最新的数据了 : pk10", "pk10 20xx数据出错，数据源不稳定，60秒后再尝试更新", "当前网络连接失败，或下载的文件已经过期", _
             "正在下载20xx年pk10数据", "pk10 20xx数据文件下载成功，现在更新"}

        _jsk3BulkMessages = {"100W_开始下载20xx年jsk3数据", "100W_jsk3 20xx年下载成功"}

        _fc3dMessages = {"100W_开始下载20xx年福彩3D数据", "100W_福彩3D 20xx年下载成功"}

        ' This pairs one-to-one with _messageSets, and both arrays hold 12 entries. Index 10 is
        ' skipped, so these are not plain positions.
        _messageSetIndexes = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 11, 12}

        ' The order here must match _messageSetIndexes position for position. For example, 线路 = 11
        ' gives Array.IndexOf = 10, which selects _drawHelperMessages, and 线路 = 12 selects
        ' _jsk3BulkMessages. With 线路 = 10, IndexOf returns -1, the lookup throws, and UpdateLoop's
        ' Catch pushes the next try 60 seconds out.
        _messageSets = New String()() {_cqsscMessages, _jsk3Messages, _bjPk10Messages, _sd11x5Messages, _jx11x5Messages, _ssc2015LinkMessages, _pk10LinkMessages2, _k3ThreeMinMessages, _sx22x5Messages, _latestNumberMessages, _drawHelperMessages, _jsk3BulkMessages}

        ' Background so this loop never keeps the process alive once the forms close; it is set
        ' before Start, and Start comes last so the loop finds every table above already filled.
        _updateThread.IsBackground = True
        ' From here the loop runs on its own thread and keeps polling for the life of the process.
        _updateThread.Start()
    End Sub

    ''' <summary>
    ''' UpdateLoop writes the start message for the current line into this label's Text each time an
    ''' update fires.
    ''' </summary>
    Public tssl As New ToolStripStatusLabel

    Public 拼接的地址s0 As String
    Public _cookieHeader As String = ""
    ''' <summary>
    ''' Encoding used for response text, with GB2312 as the default.
    ''' </summary>
    Public _responseEncoding As Encoding = Encoding.GetEncoding("GB2312")

    ''' <summary>
    ''' Index 0 to 23 of this array lines up with the same index in the five tables below it.
    ''' </summary>
    Public 全部彩票名称 As String()
    Public 高频属性 As Boolean()
    Public 数字型属性 As Boolean()
    Public 一天或年销售期数 As Integer()
    Public 首开时间 As String()
    Public 末开时间 As String()

    Public _cqsscMessages As String()
    Public _xjsscMessages As String()
    Public _jsk3Messages As String()
    Public _sd11x5Messages As String()

    Public _gd11x5Messages As String()
    Public _jx11x5Messages As String()
    Public _ssc2014LinkMessages As String()
    Public _ssc2015LinkMessages As String()

    Public _pk10LinkMessages As String()
    Public _pk10LinkMessages2 As String()
    Public _dataLinkMessages As String()
    Public _k3ThreeMinMessages As String()

    Public _k3FiveMinMessages As String()
    Public _sx22x5Messages As String()

    Public _jiangxiMessages As String()

    Public _latestNumberMessages As String()
    Public _happyTenMessages As String()
    Public _pk10Messages As String()
    Public _jsk3BulkMessages As String()
    Public _fc3dMessages As String()
    Public _drawHelperMessages As String()
    Public _cqFarmMessages As String()   '重庆幸运农场
    Public _qxcMessages As String()   ' 七星彩
    Public _bjPk10Messages As String()
    Public _fcsslMessages As String()

    Public _messageSetIndexes As Integer()
    Public _messageSets As String()()

    ''' <summary>
    ''' Field initializers run right after MyBase.New(), so the thread object exists before the
    ''' constructor body reaches Start.
    ''' </summary>
    Public _updateThread As New Thread(AddressOf UpdateLoop)
    ''' <summary>
    ''' The three scan lists are separate lists kept side by side, so entries at the same position
    ''' belong together.
    ''' </summary>
    Public _scanIndexes As New List(Of Integer)
    Public _scanNames As New List(Of String)
    Public _scanCounts As New List(Of Integer)
    Public _pageResult As String = ""
    Public _periodNumbers As New List(Of String)
    Public _drawNumbers As New List(Of String)
    Public 版本号 As String = ""

    ''' <summary>
    ''' 自动更新：到了更新时间点就读第1页，没有更新成功则60秒后再尝试
    ''' </summary>
    Private Sub UpdateLoop()
        Do
            Try
                ' All three conditions must hold before a fetch. Updates must not be stopped, the
                ' current name must appear in 全部彩票名称, and the scheduled time point must have been
                ' reached. AndAlso short-circuits, so the later checks are skipped once stopxc is
                ' set.
                If stopxc = False AndAlso 全部彩票名称.Contains(彩票名称) AndAlso Now >= 更新时间点 Then
                    ' "20xx" in the start message is replaced with the current year (the Integer
                    ' is converted to text implicitly). 失败次数 is then reset so each triggered
                    ' update starts its failure count from zero.
                    tssl.Text = _messageSets(Array.IndexOf(_messageSetIndexes, 线路))(0).Replace("20xx", Now.Year)
                    失败次数 = 0
                    获取某页数据(1)
                    ' The fetch is expected to move 更新时间点 into the future when it succeeds. If it
                    ' is still at or before now, the same page is retried 60 seconds later. For
                    ' example, a time point of T left unchanged by the fetch becomes now + 60 s,
                    ' not T.
                    If 更新时间点 <= Now Then 更新时间点 = Now.AddSeconds(60)
                End If
            Catch ex As Exception
                更新时间点 = Now.AddSeconds(60)
            End Try
            ' The one-second sleep sets the resolution of the check, so a scheduled time point can
            ' fire up to about a second late. Without the sleep the loop would spin constantly.
            Thread.Sleep(1000)
        Loop
    End Sub

End Class
