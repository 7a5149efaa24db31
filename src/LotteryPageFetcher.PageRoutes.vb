' Downloads one page of history text for the entry in 彩票名称 from the web source that 线路 selects,
' then cuts that text into rows of string cells by splitting on separator texts taken from
' LocalizedText. Most branches find 彩票名称 in a RouteNNames array and use that position to pick the
' matching RouteNCodes entry for the address. They treat an empty response as a failure counted in
' 失败次数 and parse inside a Try whose Catch returns an empty array. Cells are then reshaped
' according to rr and to specific names. Page-1 requests in most branches also set 更新时间点, and
' branches that succeed write a status line to tssl.
Partial Public Class LotteryPageFetcher
    ''' <summary>
    ''' Selects which branch of 获取某页数据 runs. Values 0, 1 and 3 to 12 have their own parsing code.
    ''' Value 2 is overwritten with 3 and stays 3 after the call. Any other value ends the loop and
    ''' the method returns Nothing.
    ''' </summary>
    Public 线路 As Integer
    ''' <summary>
    ''' Shared retry counter. Branches increment it on an empty response unless stopxc is True, and
    ''' retry only while it is two or less. This method only increments it and never resets it, so
    ''' its value on entry decides how many retries remain. Starting from 0, a branch fetches at
    ''' most three times.
    ''' </summary>
    Public 失败次数 As Integer
    ''' <summary>
    ''' Output written by the branches: the time at which a newer page is expected. It is usually a
    ''' row's date-time cell plus 5, 10 or 30 minutes, or the value 返回理论开奖时间 gives for the issue
    ''' after the newest row. Route 4, and route 3 pages other than 1, leave it unchanged.
    ''' </summary>
    Public 更新时间点 As Date

    ''' <summary>
    ''' Each Names array is searched with Array.IndexOf for 彩票名称, and the position found indexes the
    ''' Codes array of the same route. The two arrays must therefore list entries in the same order.
    ''' A name that is absent gives -1, and reading Codes(-1) throws IndexOutOfRangeException.
    ''' </summary>
    Public Route0Names As String()
    Public Route0Codes As String()
    Public Route1Names As String()
    Public Route1Codes As String()
    Public Route3Names As String()
    Public Route3Codes As String()
    Public Route5Names As String()
    ''' <summary>
    ''' Route 10 also uses positions found in this array, as indexes into Route10Codes.
    ''' </summary>
    Public Route6Names As String()
    Public Route7Names As String()
    Public Route7Codes As String()
    Public Route8Names As String()
    Public Route8Codes As String()
    Public Route9Names As String()
    Public Route9Codes As String()
    ''' <summary>
    ''' Indexed by the position of 彩票名称 in Route6Names. No Route10Names array is declared, so
    ''' Route10Codes must follow the order of Route6Names.
    ''' </summary>
    Public Route10Codes As String()
    Public Route11Names As String()
    Public Route11Codes As String()
    Public Route12Names As String()
    Public Route12Codes As String()

    ''' <summary>
    ''' Runs a While True loop so that Continue While can repeat the current route's download and
    ''' parsing from the start. Each branch except route 2 ends in a Return, so the loop repeats
    ''' only on a retry or after route 2 is remapped. Rows come back as arrays of two or three
    ''' cells. An empty array means the page could not be read or parsed; Nothing means 线路 has no
    ''' branch.
    ''' </summary>
    Public Function 获取某页数据(ByVal 页号 As Integer) As String()()
        While True
            If 线路 = 0 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim qhr1 As New List(Of String())
                ' rr records which of two resource texts applies, chosen by 数字型属性 at the position
                ' of 彩票名称 in 全部彩票名称. Later blocks compare rr with other resource texts to pick a
                ' formatting path. When neither comparison matches, the cells are left
                ' unformatted.
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(5078)
                Else
                    rr = LocalizedText.Default.GetText(5088)
                End If
                ' 页 is the page actually requested, while 页号 keeps the caller's number for the
                ' update-time and status steps further down.
                Dim 页 As Integer = 页号
                If 页 = 1 Then
                    ' Both bounds are time texts parsed with Date.Parse, which places them on the
                    ' current date. While Now lies between them, page 1 is fetched as page 2.
                    ' Outside that window, and for any other page, the number is used as given.
                    If (Now >= Date.Parse(LocalizedText.Default.GetText(5098))) And (Now <= Date.Parse(LocalizedText.Default.GetText(5112))) Then
                        页 = 2
                    Else
                        页 = 1
                    End If
                End If
                ' Each branch sets _responseEncoding before its first request. Here UTF-8 is also
                ' passed directly to 下载器.j.
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route0Names, 彩票名称) '各彩票名称数组的序号

                Dim sm As Uri
                ' Five names listed in resource text use a different address template. The page
                ' goes into the address as 0 - (页 - 1): page 1 gives 0, page 2 gives -1 and page 3
                ' gives -2. When the time window above applies, page 1 also gives -1.
                If New String() {LocalizedText.Default.GetText(5126), LocalizedText.Default.GetText(5142), LocalizedText.Default.GetText(5158), LocalizedText.Default.GetText(5172), LocalizedText.Default.GetText(5186)}.Contains(彩票名称) = True Then
                    sm = New Uri(LocalizedText.Default.GetText(5200) & Route0Codes(序号) & LocalizedText.Default.GetText(5294) & 0 - (页 - 1))
                Else
                    sm = New Uri(LocalizedText.Default.GetText(5310) & Route0Codes(序号) & LocalizedText.Default.GetText(5404) & 0 - (页 - 1))
                End If
                Dim sm1 As New Uri(LocalizedText.Default.GetText(5420) & Route0Codes(序号))

                Dim 下载器 As New 返回网页源码

                rrr = 下载器.j(sm.ToString(), System.Text.Encoding.UTF8)
                ' An empty response counts as a failure unless stopxc is True. While 失败次数 is two
                ' or less, Continue While restarts this whole branch. After that, the empty text
                ' goes on to parsing, which produces an empty array either through the Catch or
                ' because no rows are found.
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    ' Split(...).Last keeps what follows the last occurrence of the start text; if
                    ' that text is absent, Last is the whole response. The next Split keeps what
                    ' comes before the following end text.
                    rrr = Split(rrr, LocalizedText.Default.GetText(5514)).Last

                    rrr = Split(rrr, LocalizedText.Default.GetText(5526))(0)
                    ' Splitting on the row separator leaves the text before the first row at index
                    ' 0, so that piece is removed.
                    scln = Split(rrr, LocalizedText.Default.GetText(5546)).ToList
                    scln.RemoveAt(0)
                    For i = 0 To scln.Count - 1
                        ' StringSplitOptions.RemoveEmptyEntries drops empty fields, so a row's
                        ' field count depends on the content, not on the number of separators.
                        qhr1.Add(scln(i).Split(New String() {LocalizedText.Default.GetText(5558)}, StringSplitOptions.RemoveEmptyEntries))
                    Next
                    ' The loop walks backwards because the RemoveAt at the end of the body would
                    ' otherwise shift the rows that have not been visited yet.
                    For j = qhr1.Count - 1 To 0 Step -1
                        ' The list element is passed ByRef, and VB writes the resized array back
                        ' into the list. A row of five fields loses its last two. A row of two
                        ' gets Nothing in cell 2; calling Split on that cell throws, and the whole
                        ' page comes back empty through the Catch.
                        Array.Resize(qhr1(j), 3)
                        ' Cell 0 becomes the text after the first occurrence of the resource text.
                        ' If that text is missing, index 1 is out of range and the page fails
                        ' through the Catch.
                        qhr1(j)(0) = Split(qhr1(j)(0), LocalizedText.Default.GetText(5572))(1)
                        ' s keeps the old cell 1 because cells 1 and 2 swap roles: tokens taken
                        ' from cell 2 become cell 1, and part of the old cell 1 becomes cell 2.
                        Dim s = qhr1(j)(1)
                        Dim t() As String

                        ' Cell 2 is split on two separators, and only the tokens kept by
                        ' FilterNumericStrings are joined into the new cell 1.
                        t = qhr1(j)(2).Split(New String() {LocalizedText.Default.GetText(5578), LocalizedText.Default.GetText(5584)}, StringSplitOptions.RemoveEmptyEntries)
                        t = FilterNumericStrings(t)
                        ' With no tokens left, cell 1 is set to "" so that the check at the end of
                        ' this iteration removes the row.
                        If t.Length = 0 Then
                            qhr1(j)(1) = ""
                        Else
                            qhr1(j)(1) = Join(t, LocalizedText.Default.GetText(5590))
                        End If

                        ' Cell 2 is the part of the saved cell 1 between the first and second
                        ' occurrence of the resource text. Date.Parse later requires this text to
                        ' be a date-time.
                        qhr1(j)(2) = Split(s, LocalizedText.Default.GetText(5596))(1)
                        If rr = LocalizedText.Default.GetText(5602) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(5612), LocalizedText.Default.GetText(5626), LocalizedText.Default.GetText(5640)
                                    ' Insert(8, …) places the resource text after the first eight
                                    ' characters; a value of ABCDEFGHIJ becomes ABCDEFGH, then the
                                    ' text, then IJ. A value shorter than eight characters throws
                                    ' ArgumentOutOfRangeException and empties the page.
                                    qhr1(j)(0) = qhr1(j)(0).Insert(8, LocalizedText.Default.GetText(5654))
                                Case LocalizedText.Default.GetText(5660)
                                    qhr1(j)(0) = qhr1(j)(0).Insert(8, LocalizedText.Default.GetText(5674))
                            End Select
                            qhr1(j)(1) = qhr1(j)(1).Replace(LocalizedText.Default.GetText(5682), "")
                        ElseIf rr = LocalizedText.Default.GetText(5688) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(5698), LocalizedText.Default.GetText(5714)
                                    qhr1(j)(0) = qhr1(j)(0).Insert(8, LocalizedText.Default.GetText(5730))
                                Case LocalizedText.Default.GetText(5738), LocalizedText.Default.GetText(5754)
                                    ' Takes the first two digits of the current year, e.g. "20"
                                    ' for 2024, and inserts the text after character 6 instead of
                                    ' 8. The inserted text therefore still ends up after the
                                    ' eighth character of the result: ABCDEFGHI becomes 20ABCDEF,
                                    ' then the text, then GHI.
                                    qhr1(j)(0) = (Now.Year.ToString).Substring(0, 2) + qhr1(j)(0).Insert(6, LocalizedText.Default.GetText(5770))
                            End Select
                            qhr1(j)(1) = qhr1(j)(1).Replace(LocalizedText.Default.GetText(5778), LocalizedText.Default.GetText(5784))
                        End If
                        ' This check uses the cell 1 produced by the formatting above, so a
                        ' replacement that empties the cell also drops the row.
                        If qhr1(j)(1) = "" Then qhr1.RemoveAt(j)
                    Next
                    ' Only page 1 sets 更新时间点. It reads qhr1(0), which at this point is the first
                    ' row in page order, because the Reverse comes later.
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(5790) Then
                            ' Split(" "c)(1) takes the text after the first space in cell 2, which
                            ' must hold a time. When that time lies strictly between the two
                            ' resource times, the next update is 10 minutes after the row's
                            ' date-time, otherwise 5. An empty qhr1 throws here and the page
                            ' returns empty.
                            If (Date.Parse(qhr1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(5804))) And (Date.Parse(qhr1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(5818))) Then
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(5832) Then
                            更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                        End If
                    End If
                    ' The status line combines 彩票名称, 线路 and 页号 with resource texts.
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(5846) & 线路 & LocalizedText.Default.GetText(5854) & 页号 & LocalizedText.Default.GetText(5860)
                    ' Application.DoEvents processes pending window messages so that the new
                    ' status text can be painted while this method is still running.
                    Application.DoEvents()

                    ' The rows are returned in the opposite order to how they appear on the page.
                    qhr1.Reverse()
                    Return qhr1.ToArray
                Catch ex As Exception
                    ' Any exception in the parsing yields an empty array, never Nothing, so
                    ' callers can tell a failed page from an unhandled route.
                    qhr1.Clear()
                    Return qhr1.ToArray
                End Try
            ElseIf 线路 = 1 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim qhr1 As New List(Of String())
                ' Starts as an empty array so that the Catch below returns something usable even
                ' if the failure happens before the ReDim.
                Dim qhr2 As String()() = {}
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(5876)
                Else
                    rr = LocalizedText.Default.GetText(5886)
                End If
                ' The encoding is looked up by a name from resource text, and the same name is
                ' passed to 下载器.j below. Encoding.GetEncoding throws if that name is unknown.
                _responseEncoding = System.Text.Encoding.GetEncoding(LocalizedText.Default.GetText(5896))
                Dim 序号 As Integer = Array.IndexOf(Route1Names, 彩票名称)
                ' This route puts the caller's page number into the address unchanged.
                Dim sm As New Uri(LocalizedText.Default.GetText(5912) & Route1Codes(序号) & LocalizedText.Default.GetText(5960) & 页号)
                Dim sm1 As New Uri(LocalizedText.Default.GetText(6000) & Route1Codes(序号) & LocalizedText.Default.GetText(6048))
                Dim 下载器 As New 返回网页源码
                rrr = 下载器.j(sm.ToString(), System.Text.Encoding.GetEncoding(LocalizedText.Default.GetText(6054)))
                ' On failure, the same retry rule as in route 0 applies: Continue While repeats
                ' this branch while 失败次数 is two or less.
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    ' Keeps the text between the first start text and the next end text. A
                    ' response without the start text throws at index 1 and returns an empty
                    ' array.
                    rrr = Split(Split(rrr, LocalizedText.Default.GetText(6070))(1), LocalizedText.Default.GetText(6126))(0)
                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(6146)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    scln.RemoveAt(0)
                    ' Sized to the row count. When the split found only the leading piece, scln
                    ' becomes empty and ReDim qhr2(-1) produces an empty array.
                    ReDim qhr2(scln.Count - 1)
                    For i = 0 To scln.Count - 1
                        qhr2(i) = scln(i).Split(New String() {LocalizedText.Default.GetText(6160)}, StringSplitOptions.RemoveEmptyEntries)
                    Next

                    ' The two rr paths are the same except for the separator placed between the
                    ' joined tokens: none in the first path, a resource text in the second.
                    If rr = LocalizedText.Default.GetText(6174) Then
                        For j = 0 To qhr2.Length - 1
                            ' Each row has its own Try. A row that throws, for example because it
                            ' has fewer than three fields, is simply left out while the remaining
                            ' rows are kept.
                            Try
                                Dim k As String = qhr2(j)(0)
                                ' Cell 0 becomes the text before the first resource separator,
                                ' then the part after the last occurrence of a second separator.
                                qhr2(j)(0) = Split(Split(k, LocalizedText.Default.GetText(6184))(0), LocalizedText.Default.GetText(6190)).Last
                                k = qhr2(j)(2)
                                Dim h() As String = k.Split(New String() {LocalizedText.Default.GetText(6196)}, StringSplitOptions.RemoveEmptyEntries)
                                h = FilterNumericStrings(h)
                                ' As in route 0, the old cell 1 is saved in k before being
                                ' overwritten, so that its last segment can become cell 2.
                                k = qhr2(j)(1)
                                qhr2(j)(1) = Join(h, "")
                                qhr2(j)(2) = Split(k, LocalizedText.Default.GetText(6202)).Last
                                ' Copying the three cells into a new array drops any fields beyond
                                ' the third.
                                qhr1.Add(New String() {qhr2(j)(0), qhr2(j)(1), qhr2(j)(2)})
                            Catch ex As Exception
                            End Try
                        Next
                    ElseIf rr = LocalizedText.Default.GetText(6208) Then
                        For j = 0 To qhr2.Length - 1
                            Try
                                Dim k As String = qhr2(j)(0)
                                qhr2(j)(0) = Split(Split(k, LocalizedText.Default.GetText(6218))(0), LocalizedText.Default.GetText(6224)).Last
                                k = qhr2(j)(2)
                                Dim h() As String = k.Split(New String() {LocalizedText.Default.GetText(6230)}, StringSplitOptions.RemoveEmptyEntries)
                                h = FilterNumericStrings(h)
                                k = qhr2(j)(1)
                                qhr2(j)(1) = Join(h, LocalizedText.Default.GetText(6236))
                                qhr2(j)(2) = Split(k, LocalizedText.Default.GetText(6242)).Last
                                qhr1.Add(New String() {qhr2(j)(0), qhr2(j)(1), qhr2(j)(2)})
                            Catch ex As Exception
                            End Try
                        Next
                    End If

                    ' Rows are not removed in this loop. Its only job is to insert a resource text
                    ' after character 8 of cell 0: for every row under the first rr value, and for
                    ' all names but one under the second.
                    For j = qhr1.Count - 1 To 0 Step -1
                        If rr = LocalizedText.Default.GetText(6248) Then
                            qhr1(j)(0) = qhr1(j)(0).Insert(8, LocalizedText.Default.GetText(6258))
                        ElseIf rr = LocalizedText.Default.GetText(6264) Then
                            If 彩票名称 <> LocalizedText.Default.GetText(6274) Then
                                qhr1(j)(0) = qhr1(j)(0).Insert(8, LocalizedText.Default.GetText(6286))
                            End If
                        End If
                    Next
                    ' qhr2 now holds only the rows that survived the per-row Try blocks, replacing
                    ' the raw split rows.
                    qhr2 = qhr1.ToArray
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(6294) Then
                            If (Date.Parse(qhr2(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(6308))) And (Date.Parse(qhr2(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(6322))) Then
                                更新时间点 = Date.Parse(qhr2(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(qhr2(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(6336) Then
                            更新时间点 = Date.Parse(qhr2(0)(2)).AddMinutes(30)
                            For j = 0 To qhr2.Length - 1
                                ' Only on page 1, and only for this name, is one resource text in
                                ' cell 0 of every row replaced by another. Rows on other pages
                                ' keep cell 0 as formatted above.
                                qhr2(j)(0) = Replace(qhr2(j)(0), LocalizedText.Default.GetText(6350), LocalizedText.Default.GetText(6356))
                            Next
                        Else
                            更新时间点 = Date.Parse(qhr2(0)(2)).AddMinutes(10)
                        End If
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(6364) & 线路 & LocalizedText.Default.GetText(6372) & 页号 & LocalizedText.Default.GetText(6378)
                    Application.DoEvents()
                    ' Array.Reverse works in place, so the returned array is in the opposite order
                    ' to the page.
                    Array.Reverse(qhr2)
                    Return qhr2
                Catch ex As Exception
                    qhr2 = {}
                    Return qhr2
                End Try
            ElseIf 线路 = 2 Then
                线路 = 3
            ElseIf 线路 = 4 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim ln As New List(Of String)
                Dim qhr1 As String()() = {}
                ' Route 4 does not use rr, 序号 or 彩票名称 to build its addresses; both requests go to
                ' fixed resource addresses.
                _responseEncoding = System.Text.Encoding.GetEncoding(LocalizedText.Default.GetText(6394))

                Dim mv As New Uri(LocalizedText.Default.GetText(6410))
                Dim mv1 As New Uri(LocalizedText.Default.GetText(6530))


                ' The same Uri is passed as both the first and the third argument of
                ' FetchPageByGet, together with _cookieHeader.
                rrr = FetchPageByGet(mv, _cookieHeader, mv)
                ' A failure on either request in this branch restarts it from the first request.
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    rrr = Split(rrr, LocalizedText.Default.GetText(6650))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(6696))(0)
                    ' Rows are split out and the text before the first row is dropped.
                    ln = Split(rrr, LocalizedText.Default.GetText(6724)).ToList
                    ln.RemoveAt(0)
                    ReDim qhr1(ln.Count - 1)
                    For i = 0 To ln.Count - 1
                        ' Each row is split on two separators and reduced by FilterNumericStrings
                        ' before the positional reads below.
                        Dim qh() As String = ln(i).Split(New String() {LocalizedText.Default.GetText(6734), LocalizedText.Default.GetText(6740)}, StringSplitOptions.RemoveEmptyEntries)
                        qh = FilterNumericStrings(qh)
                        ' Route 4 rows have two cells and no date-time cell, which is why this
                        ' branch never sets 更新时间点.
                        qhr1(i) = New String(1) {}
                        ' Cell 0 is the second token with a resource text inserted after character
                        ' 8; cell 1 is the third token. A row with fewer than three tokens throws,
                        ' and the whole result becomes empty.
                        qhr1(i)(0) = qh(1)
                        qhr1(i)(0) = qhr1(i)(0).Insert(8, LocalizedText.Default.GetText(6746))
                        qhr1(i)(1) = qh(2)
                    Next
                Catch ex As Exception
                    ' ReDim qhr1(-1) yields a zero-length array rather than Nothing.
                    ReDim qhr1(-1)
                    Return qhr1
                End Try

                mv = New Uri(LocalizedText.Default.GetText(6752))
                Dim 下载器 As New 返回网页源码
                ' The second source is read with 下载器.j as UTF-8 to supply one extra row.
                rrr = 下载器.j(mv.ToString(), System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    ' Takes the piece after the third occurrence of the resource text, so at least
                    ' three occurrences are needed. It is then narrowed by two further splits.
                    rrr = Split(rrr, LocalizedText.Default.GetText(6800))(3)
                    rrr = Split(rrr, LocalizedText.Default.GetText(6812))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(6822))(0)
                    ' ReDim Preserve qhr1(qhr1.Length) grows the array by one: with 5 rows the
                    ' upper bound becomes 5, giving 6 elements, and the new last slot receives the
                    ' extra row.
                    ReDim Preserve qhr1(qhr1.Length)
                    qhr1(qhr1.Length - 1) = New String(1) {}
                    qhr1(qhr1.Length - 1)(0) = Split(Split(rrr, LocalizedText.Default.GetText(6838))(1), LocalizedText.Default.GetText(6844))(0)
                    qhr1(qhr1.Length - 1)(0) = qhr1(qhr1.Length - 1)(0).Insert(8, LocalizedText.Default.GetText(6850))
                    Dim qh() As String = rrr.Split(New String() {LocalizedText.Default.GetText(6858), LocalizedText.Default.GetText(6864)}, StringSplitOptions.RemoveEmptyEntries)
                    qh = FilterNumericStrings(qh)
                    ' Tokens are joined with no separator.
                    qhr1(qhr1.Length - 1)(1) = Join(qh, "")
                    ' When the extra row has the same cell 0 as the previous last row, the array
                    ' is shrunk again so that the row is not duplicated. If the first page gave no
                    ' rows, Length - 2 is -1, this read throws and the result is empty.
                    If qhr1(qhr1.Length - 1)(0) = qhr1(qhr1.Length - 2)(0) Then
                        Array.Resize(qhr1, qhr1.Length - 1)
                    End If
                Catch ex As Exception
                    ReDim qhr1(-1)
                    Return qhr1
                End Try
                ' Unlike the other routes, this status line omits 线路 and 页号. The rows are returned
                ' in the order built: first-page rows followed by the extra row.
                tssl.Text = 彩票名称 & LocalizedText.Default.GetText(6870)
                Application.DoEvents()
                Return qhr1
            ElseIf 线路 = 3 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim qhr1 As String()() = {}
                Dim ps() As String = {}
                Dim qhr2 As New List(Of String())
                ' rr chooses between two formatting paths, as in the other routes.
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(6900)
                Else
                    rr = LocalizedText.Default.GetText(6910)
                End If
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route3Names, 彩票名称)
                Dim sm1 As Uri
                Dim x As String
                Dim qh As String
                Dim hm As String
                Dim sj As String
                Dim rm As String
                Dim h() As String
                ' Page 1 and the later pages use different addresses and row layouts. Page 1 has
                ' its own Do loop so that a retry repeats only its request.
                If 页号 = 1 Then
                    Do
                        Try
                            ' The address ends with Now formatted by a resource format string, so
                            ' it changes with the clock according to that format.
                            sm1 = New Uri(LocalizedText.Default.GetText(6920) & Route3Codes(序号) & LocalizedText.Default.GetText(7076) & Format(Now, LocalizedText.Default.GetText(7092)))
                            rrr = FetchPageByGet(sm1, _cookieHeader, sm1)
                            ' Continue Do repeats only this download.
                            If rrr = "" And stopxc = False Then
                                失败次数 += 1
                                If 失败次数 <= 2 Then
                                    Continue Do
                                End If
                            End If
                            ' The text before the first row is discarded.
                            scln = Split(rrr, LocalizedText.Default.GetText(7116)).ToList
                            scln.RemoveAt(0)
                            For i = 0 To scln.Count - 1
                                x = scln(i)
                                ' qh and hm are each taken as the text between a start text and
                                ' the next end text within the row.
                                qh = Split(x, LocalizedText.Default.GetText(7138))(1)
                                qh = Split(qh, LocalizedText.Default.GetText(7158))(0)
                                hm = Split(x, LocalizedText.Default.GetText(7164))(1)
                                hm = Split(hm, LocalizedText.Default.GetText(7182))(0)
                                ' A row whose hm is empty after one resource text is removed is
                                ' skipped entirely.
                                hm = Replace(hm, LocalizedText.Default.GetText(7188), "")
                                If hm = "" Then
                                    Continue For
                                End If
                                ' sj becomes the row's third cell, later parsed with Date.Parse.
                                sj = Split(Split(x, LocalizedText.Default.GetText(7194))(1), LocalizedText.Default.GetText(7222))(0)
                                If rr = LocalizedText.Default.GetText(7228) Then
                                    ' Under this rr value, the year-prefix form is chosen by
                                    ' Contains, so any name holding the resource text gets it.
                                    ' Other names get a plain insert after character 8.
                                    If 彩票名称.Contains(LocalizedText.Default.GetText(7238)) Then
                                        qh = (Now.Year.ToString).Substring(0, 2) + qh.Insert(6, LocalizedText.Default.GetText(7246))
                                    Else
                                        qh = qh.Insert(8, LocalizedText.Default.GetText(7252))
                                    End If
                                    hm = hm.Replace(LocalizedText.Default.GetText(7258), "")
                                ElseIf rr = LocalizedText.Default.GetText(7264) Then
                                    ' Under the other rr value, one exact name gets the insert
                                    ' after character 8, and all other names get the year prefix
                                    ' with the insert after character 6.
                                    If 彩票名称 = LocalizedText.Default.GetText(7274) Then
                                        qh = qh.Insert(8, LocalizedText.Default.GetText(7290))
                                    Else
                                        qh = (Now.Year.ToString).Substring(0, 2) + qh.Insert(6, LocalizedText.Default.GetText(7298))
                                    End If
                                    hm = hm.Replace(LocalizedText.Default.GetText(7306), LocalizedText.Default.GetText(7312))
                                End If
                                ' Rows are appended in page order, and all three cells are always
                                ' filled.
                                qhr2.Add(New String() {qh, hm, sj})
                            Next
                            qhr1 = qhr2.ToArray
                            ' 更新时间点 comes from qhr1(0), the first row in page order, before the
                            ' Reverse below. With no rows, qhr1(0) throws and control goes to the
                            ' Catch.
                            If 彩票名称 = LocalizedText.Default.GetText(7318) Then
                                If (Date.Parse(qhr1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(7332))) And (Date.Parse(qhr1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(7346))) Then
                                    更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                                Else
                                    更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(5)
                                End If
                            ElseIf 彩票名称 = LocalizedText.Default.GetText(7360) Then
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(30)
                            Else
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                            End If
                            Array.Reverse(qhr1)
                        Catch ex As Exception
                            ' Only an empty response is retried here. A non-empty page that fails
                            ' to parse is not fetched again. When the page stays empty, the
                            ' counter is raised both before parsing and here, so starting from 0
                            ' it ends at 4 after three requests.
                            If rrr = "" And stopxc = False Then
                                失败次数 += 1
                                If 失败次数 <= 2 Then
                                    Continue Do
                                End If
                            End If
                        End Try
                        ' Leaves the Do loop after one successful pass, or once no retry is
                        ' allowed.
                        Exit Do
                    Loop
                Else
                    ' Later pages go back by days: page 2 formats yesterday's date and page 3 the
                    ' day before, using a resource format string.
                    rm = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(7374))
                    sm1 = New Uri(LocalizedText.Default.GetText(7398) & Route3Codes(序号) & LocalizedText.Default.GetText(7480) & rm)
                    rrr = FetchPageByGet(sm1, _cookieHeader, sm1)
                    ' Here a retry uses Continue While, so the whole branch, including the page
                    ' check, runs again.
                    If rrr = "" And stopxc = False Then
                        失败次数 += 1
                        If 失败次数 <= 2 Then
                            Continue While
                        End If
                    End If
                    Try
                        x = Split(rrr, LocalizedText.Default.GetText(7490))(1)
                        x = Split(x, LocalizedText.Default.GetText(7508))(0)
                        scln = Split(x, LocalizedText.Default.GetText(7528)).ToList
                        ' The piece after the last row separator is removed, because it follows
                        ' the final row.
                        scln.RemoveAt(scln.Count - 1)
                        ReDim qhr1(scln.Count - 1)
                        For i = 0 To scln.Count - 1
                            ' These rows always get "" in cell 2, so pages after the first carry
                            ' no date-time and do not set 更新时间点.
                            qhr1(i) = New String(2) {}
                            ps = Split(scln(i), LocalizedText.Default.GetText(7542))
                            ' Cell 0 is the text after a resource text within the second field,
                            ' with two other resource texts removed.
                            qhr1(i)(0) = Split(ps(1), LocalizedText.Default.GetText(7556))(1)
                            qhr1(i)(0) = Replace(Replace(qhr1(i)(0), LocalizedText.Default.GetText(7562), ""), LocalizedText.Default.GetText(7568), "")
                            ' Tokens from the third field are split on three separators, filtered
                            ' and joined with a resource separator.
                            h = ps(2).Split(New String() {LocalizedText.Default.GetText(7574), LocalizedText.Default.GetText(7580), LocalizedText.Default.GetText(7586)}, StringSplitOptions.RemoveEmptyEntries)
                            h = FilterNumericStrings(h)
                            qhr1(i)(1) = Join(h, LocalizedText.Default.GetText(7592))
                            qhr1(i)(2) = ""
                            If rr = LocalizedText.Default.GetText(7598) Then
                                qhr1(i)(0) = qhr1(i)(0).Insert(8, LocalizedText.Default.GetText(7608))
                                qhr1(i)(1) = qhr1(i)(1).Replace(LocalizedText.Default.GetText(7614), "")
                            ElseIf rr = LocalizedText.Default.GetText(7620) Then
                                If 彩票名称 = LocalizedText.Default.GetText(7630) Then
                                    qhr1(i)(0) = qhr1(i)(0).Insert(8, LocalizedText.Default.GetText(7646))
                                Else
                                    ' The two-character prefix comes from the first two characters
                                    ' of rm, the requested date, not from Now.Year as on page 1.
                                    qhr1(i)(0) = rm.Substring(0, 2) + qhr1(i)(0).Insert(6, LocalizedText.Default.GetText(7654))
                                End If
                                qhr1(i)(1) = qhr1(i)(1).Replace(LocalizedText.Default.GetText(7662), LocalizedText.Default.GetText(7668))
                            End If
                        Next
                        Array.Reverse(qhr1)
                    Catch ex As Exception
                        ' Any exception on these pages is retried through Continue While while
                        ' 失败次数 stays at two or less, whether or not the response was empty.
                        If stopxc = False Then
                            失败次数 += 1
                            If 失败次数 <= 2 Then
                                Continue While
                            End If
                        End If
                    End Try
                End If
                ' Both page paths of route 3 reach this status line and return qhr1.
                tssl.Text = 彩票名称 & LocalizedText.Default.GetText(7674) & 线路 & LocalizedText.Default.GetText(7682) & 页号 & LocalizedText.Default.GetText(7688)
                Application.DoEvents()
                Return qhr1
            ElseIf 线路 = 5 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim qhr1 As String()() = {}
                Dim qhr8() As String = {}
                Dim qhr11() As String = {}
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(7704)
                Else
                    rr = LocalizedText.Default.GetText(7714)
                End If

                Dim rm As String
                ' The current time, formatted by a resource format, is compared as a string with
                ' this name's 首开时间 entry. While it is not later, the requested date moves one more
                ' day back: page 1 asks for yesterday instead of today.
                If Format(Now, LocalizedText.Default.GetText(7724)) <= 首开时间(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                    rm = Format(Now.AddDays(0 - 页号), LocalizedText.Default.GetText(7738))
                Else
                    rm = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(7762))
                End If

                ' The date text is split on '-'. The page-1 address reads parts 0 to 2, so the
                ' format must yield at least three parts.
                qhr8 = rm.Split("-"c)
                _responseEncoding = System.Text.Encoding.GetEncoding(LocalizedText.Default.GetText(7786))

                Dim 序号 As Integer = Array.IndexOf(Route5Names, 彩票名称)
                ' mv is a fixed resource address passed as the first argument of each
                ' FetchPageByGet call in this route; only the third argument changes.
                Dim mv As New Uri(LocalizedText.Default.GetText(7802))
                If 页号 = 1 Then
                    ' The page-1 address is assembled from the three date parts.
                    Dim pv As New Uri(LocalizedText.Default.GetText(7894) & qhr8(0) & LocalizedText.Default.GetText(8004) & qhr8(1) & LocalizedText.Default.GetText(8028) & qhr8(2))
                    rrr = FetchPageByGet(mv, _cookieHeader, pv)
                    If rrr = "" And stopxc = False Then
                        失败次数 += 1
                        If 失败次数 <= 2 Then
                            Continue While
                        End If
                    End If
                    ' Four splits take an address out of the first response. new Uri requires that
                    ' text to be an absolute address.
                    rrr = Split(rrr, LocalizedText.Default.GetText(8048))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(8086))(0)
                    rrr = Split(rrr, LocalizedText.Default.GetText(8108))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(8122))(0)
                    Dim hm As New Uri(rrr)
                    ' This inner loop retries the second request without restarting the branch. It
                    ' stops on a non-empty response, on an empty one while stopxc is True, or once
                    ' 失败次数 passes 2. Entering with 0, it makes at most three requests.
                    Do
                        rrr = FetchPageByGet(mv, _cookieHeader, hm)
                        If rrr = "" And stopxc = False Then
                            失败次数 += 1
                        Else
                            Exit Do
                        End If
                    Loop Until 失败次数 > 2
                Else
                    ' Pages after the first use a single request whose address embeds the whole rm
                    ' text.
                    Dim pv As New Uri(LocalizedText.Default.GetText(8128) & rm & LocalizedText.Default.GetText(8224))
                    rrr = FetchPageByGet(mv, _cookieHeader, pv)
                    If rrr = "" And stopxc = False Then
                        失败次数 += 1
                        If 失败次数 <= 2 Then
                            Continue While
                        End If
                    End If
                End If
                Try
                    rrr = Split(rrr, LocalizedText.Default.GetText(8238))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(8254))(0)
                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(8274)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    ' The first three pieces are removed, so a response with fewer than three
                    ' pieces throws ArgumentOutOfRangeException and returns empty.
                    scln.RemoveAt(0)
                    scln.RemoveAt(0)
                    scln.RemoveAt(0)
                    ReDim qhr1(scln.Count - 1)
                    For i = 0 To scln.Count - 1
                        ' A row containing the stop text ends the table. ReDim Preserve qhr1(i -
                        ' 1) keeps the rows before it: at i = 4, rows 0 to 3 remain, and at i = 0
                        ' the array becomes empty.
                        If scln(i).Contains(LocalizedText.Default.GetText(8284)) Then
                            ReDim Preserve qhr1(i - 1)
                            Exit For
                        End If
                        qhr1(i) = New String(2) {}
                        ' Each row is split on five separators, and the fields are then read by
                        ' position.
                        qhr8 = scln(i).Split(New String() {LocalizedText.Default.GetText(8294), LocalizedText.Default.GetText(8306), LocalizedText.Default.GetText(8320), LocalizedText.Default.GetText(8326), LocalizedText.Default.GetText(8332)}, StringSplitOptions.RemoveEmptyEntries)
                        If rr = LocalizedText.Default.GetText(8338) Then
                            Continue For
                        End If
                        If rr = LocalizedText.Default.GetText(8348) Then
                            ' Cell 0 is produced by 期号转标准 from a resource text and the second
                            ' field.
                            qhr1(i)(0) = 期号转标准(LocalizedText.Default.GetText(8358), qhr8(1))
                            ' When the fourth field contains the resource text, the third field is
                            ' a time: cell 2 becomes rm, a separator and that time, and the tokens
                            ' come from the fourth field. Otherwise cell 2 is "" and the tokens
                            ' come from the third field.
                            If qhr8(3).Contains(LocalizedText.Default.GetText(8378)) Then
                                qhr1(i)(2) = rm & LocalizedText.Default.GetText(8388) & qhr8(2)
                                qhr11 = qhr8(3).Split(New String() {LocalizedText.Default.GetText(8394), LocalizedText.Default.GetText(8406)}, StringSplitOptions.RemoveEmptyEntries)
                                qhr11 = FilterNumericStrings(qhr11)
                                qhr1(i)(1) = Join(qhr11, LocalizedText.Default.GetText(8412))
                            Else
                                qhr1(i)(2) = ""
                                qhr11 = qhr8(2).Split(New String() {LocalizedText.Default.GetText(8418), LocalizedText.Default.GetText(8430)}, StringSplitOptions.RemoveEmptyEntries)
                                qhr11 = FilterNumericStrings(qhr11)
                                qhr1(i)(1) = Join(qhr11, LocalizedText.Default.GetText(8436))
                            End If
                        End If
                    Next
                    ' Reversing first makes qhr1(0) the last row of the page for the update-time
                    ' step. The second Reverse before returning restores page order, so this route
                    ' returns rows as they appear.
                    Array.Reverse(qhr1)

                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(8442) Then
                            ' If the row chosen here has "" in cell 2, Date.Parse throws and the
                            ' page returns empty.
                            If (Date.Parse(qhr1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(8456))) And (Date.Parse(qhr1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(8470))) Then
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(8484) Then
                            更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = Date.Parse(qhr1(0)(2)).AddMinutes(10)
                        End If
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(8498) & 线路 & LocalizedText.Default.GetText(8506) & 页号 & LocalizedText.Default.GetText(8512)
                    Application.DoEvents()
                    Array.Reverse(qhr1)
                    Return qhr1
                Catch ex As Exception
                    ReDim qhr1(-1)
                    Return qhr1
                End Try
            ElseIf 线路 = 6 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp As New List(Of String())
                Dim 一期号码(2) As String
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(8528)
                Else
                    rr = LocalizedText.Default.GetText(8538)
                End If
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route6Names, 彩票名称)
                Dim 下载器 As New 返回网页源码
                ' The address is a fixed resource text with no page or code in it, so every page
                ' number fetches the same text. 页号 only decides whether 更新时间点 is set.
                rrr = 下载器.j(LocalizedText.Default.GetText(8548), System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    ' Two leading and three trailing characters are stripped before splitting. A
                    ' response shorter than five characters throws and returns empty.
                    rrr = rrr.Remove(0, 2)
                    rrr = rrr.Remove(rrr.Length - 3, 3)
                    scln = Split(rrr, LocalizedText.Default.GetText(8786)).ToList
                    For i = 0 To scln.Count - 1
                        Dim vm As String = scln(i)
                        ' A fresh three-cell array is allocated for each row.
                        ReDim 一期号码(2)
                        一期号码(0) = vm.Substring(0, 6)
                        一期号码(1) = Split(vm, LocalizedText.Default.GetText(8798))(1)
                        一期号码(1) = Split(一期号码(1), LocalizedText.Default.GetText(8820))(0)
                        一期号码(2) = Split(vm, LocalizedText.Default.GetText(8826))(1)
                        ' Cell 0 is the first six characters of the row; cells 1 and 2 come from
                        ' the text between resource texts.
                        pp.Add(一期号码.Clone)
                    Next
                    For i = pp.Count - 1 To 0 Step -1
                        ' Under the first rr value the rows are left as parsed. Under the second,
                        ' Case Else applies the same replacement to every name.
                        If rr = LocalizedText.Default.GetText(8852) Then
                        ElseIf rr = LocalizedText.Default.GetText(8862) Then
                            Select Case 彩票名称
                                Case Else
                                    pp(i)(1) = pp(i)(1).Replace(LocalizedText.Default.GetText(8872), LocalizedText.Default.GetText(8878))
                            End Select
                        End If
                    Next
                    ' 更新时间点 uses pp(0), the first row in page order, before the Reverse.
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(8884) Then
                            If (Date.Parse(pp(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(8898))) And (Date.Parse(pp(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(8912))) Then
                                更新时间点 = Date.Parse(pp(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(pp(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(8926) Then
                            更新时间点 = Date.Parse(pp(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = Date.Parse(pp(0)(2)).AddMinutes(10)
                        End If
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(8940) & 线路 & LocalizedText.Default.GetText(8948) & 页号 & LocalizedText.Default.GetText(8954)
                    Application.DoEvents()
                    pp.Reverse()
                    Return pp.ToArray
                Catch ex As Exception
                    pp.Clear()
                    Return pp.ToArray
                End Try
            ElseIf 线路 = 7 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp As New List(Of String())
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                Dim ps() As String
                Dim mi As String

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(8986)
                Else
                    rr = LocalizedText.Default.GetText(8996)
                End If
                ' rm is the requested date: Now minus (页号 - 1) days, formatted by a resource
                ' format string. Page 1 is today.
                Dim rm As String = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(9006))

                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route7Names, 彩票名称)
                ' Rnd() adds a different fraction in the range 0 to 1 to the address on each call.
                Dim vr As New Uri(LocalizedText.Default.GetText(9030) & Route7Codes(序号) & LocalizedText.Default.GetText(9118) & rm & LocalizedText.Default.GetText(9134) & Rnd())
                Dim vw As New Uri(LocalizedText.Default.GetText(9144) & Route7Codes(序号))
                Dim 下载器 As New 返回网页源码

                rrr = 下载器.j(vr.ToString, System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try

                    ' When the response contains this resource text, 更新时间点 becomes today's date,
                    ' formatted, joined with this name's 首开时间 entry and converted with CDate. An
                    ' empty array is then returned without updating tssl.
                    If rrr.Contains(LocalizedText.Default.GetText(9210)) Then
                        更新时间点 = CDate(Format(Now, LocalizedText.Default.GetText(9230)) & 首开时间(Array.IndexOf(全部彩票名称, 彩票名称)))
                        Return pp1.ToArray
                    End If
                    ' Only the text after the first start text is used, split into rows.
                    rrr = Split(rrr, LocalizedText.Default.GetText(9256))(1)
                    scln = Split(rrr, LocalizedText.Default.GetText(9274)).ToList
                    For i = 0 To scln.Count - 1
                        ' Fields one to three of each row are kept. A row with fewer than four
                        ' fields throws and empties the whole page.
                        ps = scln(i).Split(New String() {LocalizedText.Default.GetText(9282)}, StringSplitOptions.RemoveEmptyEntries)
                        pp.Add(New String() {ps(1), ps(2), ps(3)})
                    Next
                    For i = 0 To pp.Count - 1
                        一期号码(0) = Split(pp(i)(0), LocalizedText.Default.GetText(9290))(0)
                        ' Tokens come from the part of the third kept field that follows a
                        ' resource text.
                        mi = pp(i)(2)
                        mi = Split(mi, LocalizedText.Default.GetText(9296))(1)
                        ps = mi.Split(New String() {LocalizedText.Default.GetText(9302)}, StringSplitOptions.RemoveEmptyEntries)
                        ' A row without tokens is not added to pp1.
                        If ps.Length = 0 Then
                            一期号码(1) = ""
                        Else
                            一期号码(1) = Join(ps, LocalizedText.Default.GetText(9308))
                            mi = pp(i)(1)
                            mi = Split(mi, LocalizedText.Default.GetText(9314))(1)
                            ' The time text keeps the first five and the last eight characters of
                            ' the field, joined by a separator, and cell 2 prefixes it with the
                            ' first four characters of rm. Strings.Left and Strings.Right return
                            ' the whole text when it is shorter than asked.
                            mi = Strings.Left(mi, 5) & LocalizedText.Default.GetText(9320) & Strings.Right(mi, 8)
                            一期号码(2) = rm.Substring(0, 4) & LocalizedText.Default.GetText(9326) & mi
                            ' Clone is needed because 一期号码 is one array reused for every row;
                            ' adding it directly would make every row share the last values
                            ' written.
                            pp1.Add(一期号码.Clone)
                        End If
                    Next
                    ' Two name groups get an insert after character 8 under the first rr value.
                    ' Under the second, one group gets rm's first two characters as a prefix with
                    ' the insert after character 6.
                    For i = 0 To pp1.Count - 1
                        If rr = LocalizedText.Default.GetText(9332) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(9342), LocalizedText.Default.GetText(9356), LocalizedText.Default.GetText(9370)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(9384))
                                Case LocalizedText.Default.GetText(9390), LocalizedText.Default.GetText(9404)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(9418))
                            End Select
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(9426), "")
                        ElseIf rr = LocalizedText.Default.GetText(9432) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(9442), LocalizedText.Default.GetText(9458), LocalizedText.Default.GetText(9474)
                                    pp1(i)(0) = rm.Substring(0, 2) + pp1(i)(0).Insert(6, LocalizedText.Default.GetText(9490))
                                Case LocalizedText.Default.GetText(9498), LocalizedText.Default.GetText(9514), LocalizedText.Default.GetText(9530)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(9546))
                            End Select
                            ' Each comma-separated piece is converted with CInt and reformatted
                            ' with a resource format. A piece that is not a number throws, and the
                            ' whole page is returned empty.
                            ps = pp1(i)(1).Split(","c)
                            For j = 0 To ps.Length - 1
                                ps(j) = Format(CInt(ps(j)), LocalizedText.Default.GetText(9554))
                            Next
                            pp1(i)(1) = Join(ps, LocalizedText.Default.GetText(9562))
                        End If
                        If pp1(i)(1) = "" Then
                            pp1.RemoveAt(i)
                        End If
                    Next
                    ' For the second name listed here this route adds 5 minutes, where most other
                    ' routes add 30.
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(9568) Then
                            If (Date.Parse(pp1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(9582))) And (Date.Parse(pp1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(9596))) Then
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(9610) Then
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                        Else
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                        End If
                    End If

                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(9622) & 线路 & LocalizedText.Default.GetText(9630) & 页号 & LocalizedText.Default.GetText(9636)
                    Application.DoEvents()
                    ' The returned rows are in reverse page order.
                    pp1.Reverse()
                    Return pp1.ToArray
                Catch ex As Exception
                    pp1.Clear()
                    Return pp1.ToArray
                End Try
            ElseIf 线路 = 8 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp As New List(Of String())
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                Dim sm As Uri
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(9668)
                Else
                    rr = LocalizedText.Default.GetText(9678)
                End If
                ' rm is the requested date, shifted back by 页号 - 1 days and formatted with a
                ' resource format.
                Dim rm As String = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(9688))
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route8Names, 彩票名称)
                ' The address takes the date first and the route 8 code after it.
                sm = New Uri(LocalizedText.Default.GetText(9708) & rm & LocalizedText.Default.GetText(9806) & Route8Codes(序号))

                Dim 下载器 As New 返回网页源码
                rrr = 下载器.j(sm.ToString(), System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    ' Rows in this route have two cells and no date-time cell.
                    ReDim 一期号码(1)
                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(9834)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For i = 0 To scln.Count - 1
                        ' Each row must yield at least two fields after empty entries are dropped;
                        ' otherwise the read of pp8(1) throws.
                        Dim pp8() As String = scln(i).Split(New String() {LocalizedText.Default.GetText(9846)}, StringSplitOptions.RemoveEmptyEntries)
                        pp.Add(New String() {pp8(0), pp8(1)})
                    Next
                    For i = 0 To pp.Count - 1
                        一期号码(0) = pp(i)(0)
                        一期号码(1) = pp(i)(1)
                        ' Clone is needed because 一期号码 is allocated once and reused for every
                        ' row.
                        pp1.Add(一期号码.Clone)

                    Next

                    ' The loop runs backwards so that RemoveAt does not skip rows. After it, 更新时间点
                    ' comes from 返回理论开奖时间 applied to 求下期期号 of the last row's cell 0, on every
                    ' page. An empty pp1 throws there and returns an empty array.
                    For i = pp1.Count - 1 To 0 Step -1
                        If rr = LocalizedText.Default.GetText(9852) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(9862), LocalizedText.Default.GetText(9876), LocalizedText.Default.GetText(9890)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(9904))
                                Case LocalizedText.Default.GetText(9910), LocalizedText.Default.GetText(9924)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(9938))
                            End Select
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(9946), "")
                        ElseIf rr = LocalizedText.Default.GetText(9952) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(9962), LocalizedText.Default.GetText(9978), LocalizedText.Default.GetText(9994)
                                    pp1(i)(0) = rm.Substring(0, 2) + pp1(i)(0).Insert(6, LocalizedText.Default.GetText(10010))
                                Case LocalizedText.Default.GetText(10018)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(10034))
                            End Select
                            ' As in route 7, each comma-separated piece must convert with CInt. A
                            ' failure returns the page empty.
                            Dim vb() As String = pp1(i)(1).Split(","c)
                            For j = 0 To vb.Length - 1
                                vb(j) = Format(CInt(vb(j)), LocalizedText.Default.GetText(10042))
                            Next
                            pp1(i)(1) = Join(vb, LocalizedText.Default.GetText(10050))
                        End If
                        If pp1(i)(1) = "" Then
                            pp1.RemoveAt(i)
                        End If

                    Next
                    更新时间点 = 返回理论开奖时间(求下期期号(pp1(pp1.Count - 1)(0)))
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(10056) & 线路 & LocalizedText.Default.GetText(10064) & 页号 & LocalizedText.Default.GetText(10070)
                    Application.DoEvents()
                    ' Route 8 returns rows in page order, without reversing.
                    Return pp1.ToArray
                Catch ex As Exception

                    pp1.Clear()
                    Return pp1.ToArray
                End Try
            ElseIf 线路 = 9 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp As New List(Of String())
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                Dim sm As Uri
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(10102)
                Else
                    rr = LocalizedText.Default.GetText(10112)
                End If
                Dim rm As String = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(10122))
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route9Names, 彩票名称)
                sm = New Uri(LocalizedText.Default.GetText(10142) & rm & LocalizedText.Default.GetText(10222) & Route9Codes(序号))

                Dim 下载器 As New 返回网页源码
                rrr = 下载器.j(sm.ToString(), System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try

                    ReDim 一期号码(1)
                    ' Splitting on the resource text, dropping the last piece and joining with ""
                    ' removes every occurrence of that text, together with whatever follows the
                    ' last one. With "|" as the text, a|b|c becomes ab.
                    scln = Split(rrr, LocalizedText.Default.GetText(10240)).ToList
                    scln.RemoveAt(scln.Count - 1)
                    rrr = Join(scln.ToArray, "")
                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(10256)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For i = scln.Count - 1 To 0 Step -1
                        ' Only rows that contain this resource text are kept, and the walk runs
                        ' backwards because rows are removed.
                        If Not scln(i).Contains(LocalizedText.Default.GetText(10266)) Then
                            scln.RemoveAt(i)
                        End If
                    Next
                    For i = 0 To scln.Count - 1
                        一期号码(0) = Split(Split(scln(i), LocalizedText.Default.GetText(10280))(1), LocalizedText.Default.GetText(10296))(0)
                        一期号码(1) = Split(Split(scln(i), LocalizedText.Default.GetText(10302))(1), LocalizedText.Default.GetText(10312))(0)
                        ' A row whose number cell is empty is skipped. The reused array is cloned
                        ' only for rows that are kept.
                        If 一期号码(1) = "" Then
                            Continue For
                        Else
                            ' Clone is needed because 一期号码 is reused across rows.
                            pp1.Add(一期号码.Clone)
                        End If
                    Next
                    ' Backward order keeps the RemoveAt at the end of this loop from skipping
                    ' rows.
                    For i = pp1.Count - 1 To 0 Step -1
                        If rr = LocalizedText.Default.GetText(10324) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(10334)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(10348))
                                Case LocalizedText.Default.GetText(10354), LocalizedText.Default.GetText(10368), LocalizedText.Default.GetText(10382)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(10396))
                            End Select
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(10404), "")
                        ElseIf rr = LocalizedText.Default.GetText(10410) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(10420), LocalizedText.Default.GetText(10436), LocalizedText.Default.GetText(10452), LocalizedText.Default.GetText(10468)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(10484))
                            End Select
                            Dim vb() As String = pp1(i)(1).Split(","c)
                            For j = 0 To vb.Length - 1
                                vb(j) = Format(CInt(vb(j)), LocalizedText.Default.GetText(10492))
                            Next
                            pp1(i)(1) = Join(vb, LocalizedText.Default.GetText(10500))
                        End If
                        If pp1(i)(1) = "" Then
                            pp1.RemoveAt(i)
                        End If

                    Next
                    ' Only page 1 sets 更新时间点 here, from 返回理论开奖时间 applied to 求下期期号 of the last
                    ' row's cell 0.
                    If 页号 = 1 Then
                        更新时间点 = 返回理论开奖时间(求下期期号(pp1(pp1.Count - 1)(0)))
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(10506) & 线路 & LocalizedText.Default.GetText(10514) & 页号 & LocalizedText.Default.GetText(10520)
                    Application.DoEvents()

                    Return pp1.ToArray
                Catch ex As Exception

                    pp1.Clear()
                    Return pp1.ToArray
                End Try
            ElseIf 线路 = 10 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                Dim labu() As String
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(10536)
                Else
                    rr = LocalizedText.Default.GetText(10546)
                End If
                _responseEncoding = System.Text.Encoding.UTF8
                ' 序号 is found in Route6Names and then used as the index into Route10Codes.
                Dim 序号 As Integer = Array.IndexOf(Route6Names, 彩票名称)
                Dim rm As String = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(10556))
                Dim 下载器 As New 返回网页源码

                ' The address is built as a plain string from the code and rm and passed straight
                ' to 下载器.j.
                rrr = 下载器.j(LocalizedText.Default.GetText(10576) & Route10Codes(序号) & LocalizedText.Default.GetText(10650) & rm, System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    rrr = Split(Split(rrr, LocalizedText.Default.GetText(10676))(1), LocalizedText.Default.GetText(10708))(0)

                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(10728)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For i = 0 To scln.Count - 1
                        ' From here on, rm holds the row text, and the formatted date is not used
                        ' again in this branch.
                        rm = scln(i)
                        ' Cell 0 will be the text between the first 第 and the next 期 in the row. A
                        ' row without 第 throws and empties the page.
                        ReDim 一期号码(2)
                        一期号码(0) = rm.Split("第"c)(1).Split("期"c)(0)
                        labu = rm.Split(New String() {LocalizedText.Default.GetText(10740), LocalizedText.Default.GetText(10746)}, StringSplitOptions.RemoveEmptyEntries)
                        labu = FilterNumericStrings(labu)
                        ' One name keeps up to ten tokens and the others up to five. Take returns
                        ' fewer when fewer exist.
                        If 彩票名称 = LocalizedText.Default.GetText(10752) Then
                            labu = labu.Take(10).ToArray
                        Else
                            labu = labu.Take(5).ToArray
                        End If
                        一期号码(1) = Join(labu, LocalizedText.Default.GetText(10764))
                        一期号码(2) = Split(rm, LocalizedText.Default.GetText(10770))(0).Split(">"c)(1)
                        ' Cell 2, set just above, is the text before the first resource separator,
                        ' taken between its first and second '>' characters.
                        pp1.Add(一期号码.Clone)
                    Next

                    For i = pp1.Count - 1 To 0 Step -1
                        ' As in route 6, the first rr value leaves rows unchanged, and the second
                        ' applies one replacement to every name.
                        If rr = LocalizedText.Default.GetText(10788) Then
                        ElseIf rr = LocalizedText.Default.GetText(10798) Then
                            Select Case 彩票名称
                                Case Else
                                    pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(10808), LocalizedText.Default.GetText(10814))
                            End Select
                        End If
                    Next
                    ' 更新时间点 uses pp1(0), the first row in page order, before the Reverse.
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(10820) Then
                            If (Date.Parse(pp1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(10834))) And (Date.Parse(pp1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(10848))) Then
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(10862) Then
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                        End If
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(10876) & 线路 & LocalizedText.Default.GetText(10884) & 页号 & LocalizedText.Default.GetText(10890)
                    Application.DoEvents()
                    pp1.Reverse()
                    Return pp1.ToArray
                Catch ex As Exception
                    pp1.Clear()
                    Return pp1.ToArray
                End Try

            ElseIf 线路 = 11 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                Dim labu() As String
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(10906)
                Else
                    rr = LocalizedText.Default.GetText(10916)
                End If
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route11Names, 彩票名称)
                Dim rm As String = Format(Now.AddDays(1 - 页号), LocalizedText.Default.GetText(10926))
                Dim kn As New Uri(LocalizedText.Default.GetText(10950) & Route11Codes(序号) & LocalizedText.Default.GetText(10996))
                ' ko carries both the route 11 code and the requested date.
                Dim ko As New Uri(LocalizedText.Default.GetText(11020) & Route11Codes(序号) & LocalizedText.Default.GetText(11066) & rm)

                Dim 下载器 As New 返回网页源码
                rrr = 下载器.j(ko.ToString, System.Text.Encoding.UTF8)

                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    rrr = Split(rrr, LocalizedText.Default.GetText(11100))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(11130))(0)
                    scln = rrr.Split(New String() {LocalizedText.Default.GetText(11146)}, StringSplitOptions.RemoveEmptyEntries).ToList
                    ' The text before the first row is discarded.
                    scln.RemoveAt(0)
                    For i = 0 To scln.Count - 1
                        ' Each row has its own Try, so a row that fails to parse is left out
                        ' without affecting the others.
                        Try
                            rm = scln(i)
                            ' Cell 0 is the text between two resource texts, split on four
                            ' separators and joined back with no separator, which removes those
                            ' separators.
                            ReDim 一期号码(2)
                            一期号码(0) = Join(Split(Split(rm, LocalizedText.Default.GetText(11156))(1), LocalizedText.Default.GetText(11186))(0).Split(New String() {LocalizedText.Default.GetText(11200), LocalizedText.Default.GetText(11206), LocalizedText.Default.GetText(11212), LocalizedText.Default.GetText(11218)}, StringSplitOptions.RemoveEmptyEntries), "")
                            ' One name keeps up to ten filtered tokens after a resource text and
                            ' the others up to five. Both join them with a resource separator.
                            If 彩票名称 = LocalizedText.Default.GetText(11224) Then
                                labu = Split(rm, LocalizedText.Default.GetText(11236))(1).Split(New String() {LocalizedText.Default.GetText(11274), LocalizedText.Default.GetText(11288)}, StringSplitOptions.RemoveEmptyEntries)
                                labu = FilterNumericStrings(labu)
                                labu = labu.Take(10).ToArray
                                一期号码(1) = Join(labu, LocalizedText.Default.GetText(11294))
                            Else
                                labu = Split(rm, LocalizedText.Default.GetText(11300))(1).Split(New String() {LocalizedText.Default.GetText(11338), LocalizedText.Default.GetText(11344)}, StringSplitOptions.RemoveEmptyEntries)
                                labu = FilterNumericStrings(labu)
                                labu = labu.Take(5).ToArray
                                一期号码(1) = Join(labu, LocalizedText.Default.GetText(11350))
                            End If
                            一期号码(2) = Split(Split(rm, LocalizedText.Default.GetText(11356))(1), LocalizedText.Default.GetText(11386))(0)
                            ' Cell 2 is the extracted text prefixed with Now formatted by one of
                            ' two resource formats, chosen by name. The prefix comes from Now and
                            ' not from the requested date.
                            If 彩票名称 = LocalizedText.Default.GetText(11398) Then
                                一期号码(2) = Format(Now, LocalizedText.Default.GetText(11410)) & 一期号码(2)
                            Else
                                一期号码(2) = Format(Now, LocalizedText.Default.GetText(11424)) & 一期号码(2)
                            End If
                            pp1.Add(一期号码.Clone)
                        Catch ex As Exception
                        End Try
                    Next
                    For i = pp1.Count - 1 To 0 Step -1
                        If rr = LocalizedText.Default.GetText(11450) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(11460), LocalizedText.Default.GetText(11474)
                                    ' This route inserts after character 9, one position later
                                    ' than the other routes, so cell 0 is expected to be longer
                                    ' here.
                                    pp1(i)(0) = pp1(i)(0).Insert(9, LocalizedText.Default.GetText(11488))
                            End Select
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(11494), "")
                        ElseIf rr = LocalizedText.Default.GetText(11500) Then
                            If 彩票名称 <> LocalizedText.Default.GetText(11510) Then
                                pp1(i)(0) = pp1(i)(0).Insert(9, LocalizedText.Default.GetText(11522))
                            End If
                            ' Pieces are reformatted through CInt. The resource replacement then
                            ' runs on the joined text.
                            Dim vt() As String = pp1(i)(1).Split(","c)
                            For j = 0 To vt.Length - 1
                                vt(j) = Format(CInt(vt(j)), LocalizedText.Default.GetText(11528))
                            Next
                            pp1(i)(1) = Join(vt, LocalizedText.Default.GetText(11536))
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(11542), LocalizedText.Default.GetText(11548))
                        End If
                    Next

                    ' A third name check here gives a 5-minute step. Other names follow the usual
                    ' 10- or 30-minute rules.
                    If 页号 = 1 Then
                        If 彩票名称 = LocalizedText.Default.GetText(11554) Then
                            If (Date.Parse(pp1(0)(2).Split(" "c)(1)) > Date.Parse(LocalizedText.Default.GetText(11568))) And (Date.Parse(pp1(0)(2).Split(" "c)(1)) < Date.Parse(LocalizedText.Default.GetText(11582))) Then
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(11596) Then
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(30)
                        ElseIf 彩票名称 = LocalizedText.Default.GetText(11610) Then
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                        Else
                            更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(10)
                        End If
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(11622) & 线路 & LocalizedText.Default.GetText(11630) & 页号 & LocalizedText.Default.GetText(11636)
                    Application.DoEvents()
                    pp1.Reverse()
                    Return pp1.ToArray
                Catch ex As Exception
                    pp1.Clear()
                    Return pp1.ToArray
                End Try
            ElseIf 线路 = 12 Then
                Dim rr As String = ""
                Dim rrr As String = ""
                Dim scln As New List(Of String)
                Dim pp1 As New List(Of String())
                Dim 一期号码(2) As String
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    rr = LocalizedText.Default.GetText(11668)
                Else
                    rr = LocalizedText.Default.GetText(11678)
                End If
                _responseEncoding = System.Text.Encoding.UTF8
                Dim 序号 As Integer = Array.IndexOf(Route12Names, 彩票名称)
                ' The caller's page number goes straight into the address.
                Dim sm As New Uri(LocalizedText.Default.GetText(11688) & Route12Codes(序号) & LocalizedText.Default.GetText(11750) & 页号)
                Dim 下载器 As New 返回网页源码
                rrr = 下载器.j(sm.ToString(), System.Text.Encoding.UTF8)
                If rrr = "" And stopxc = False Then
                    失败次数 += 1
                    If 失败次数 <= 2 Then
                        Continue While
                    End If
                End If
                Try
                    rrr = Split(rrr, LocalizedText.Default.GetText(11776))(1)
                    rrr = Split(rrr, LocalizedText.Default.GetText(11788))(0)
                    scln = Split(rrr, LocalizedText.Default.GetText(11804)).ToList
                    scln.RemoveAt(0)
                    ' A single array is allocated for all rows and cloned when a row is added, so
                    ' earlier rows keep their values.
                    ReDim 一期号码(2)
                    ' Cell 0 comes from the second piece of the row, between two resource texts.
                    ' Cell 1 comes from the third piece (index 2) of a split on another resource
                    ' text.
                    For i = 0 To scln.Count - 1
                        一期号码(0) = Split(Split(scln(i), LocalizedText.Default.GetText(11814))(1), LocalizedText.Default.GetText(11826))(0)
                        一期号码(1) = Split(Split(scln(i), LocalizedText.Default.GetText(11840))(2), LocalizedText.Default.GetText(11852))(0)
                        ' When cell 1 is empty, the row is skipped before cell 2 is set, so that
                        ' slot still holds the previous row's value but is never stored.
                        If 一期号码(1) = "" Then
                            Continue For
                        Else
                            ' For this name, cell 1 also gets a separator and the fourth piece
                            ' (index 3) of the row appended.
                            If 彩票名称 = LocalizedText.Default.GetText(11866) Then
                                一期号码(1) &= LocalizedText.Default.GetText(11880) & Split(Split(scln(i), LocalizedText.Default.GetText(11886))(3), LocalizedText.Default.GetText(11898))(0)
                            End If
                            一期号码(2) = Split(Split(scln(i), LocalizedText.Default.GetText(11912)).Last, LocalizedText.Default.GetText(11924))(0)
                            ' Cell 2, set just above, is the text after the last occurrence of a
                            ' resource text, cut at the next end text.
                            pp1.Add(一期号码.Clone)
                        End If
                    Next
                    ' The backward walk lets RemoveAt drop rows without skipping any.
                    For i = pp1.Count - 1 To 0 Step -1
                        If rr = LocalizedText.Default.GetText(11938) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(11948)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(11962))
                                Case LocalizedText.Default.GetText(11968), LocalizedText.Default.GetText(11982), LocalizedText.Default.GetText(11996)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(12010))
                            End Select
                            pp1(i)(1) = pp1(i)(1).Replace(LocalizedText.Default.GetText(12018), "")
                        ElseIf rr = LocalizedText.Default.GetText(12024) Then
                            Select Case 彩票名称
                                Case LocalizedText.Default.GetText(12034), LocalizedText.Default.GetText(12050), LocalizedText.Default.GetText(12066), LocalizedText.Default.GetText(12082)
                                    pp1(i)(0) = pp1(i)(0).Insert(8, LocalizedText.Default.GetText(12098))
                            End Select
                            Dim vd() As String = pp1(i)(1).Split(","c)
                            For j = 0 To vd.Length - 1
                                vd(j) = Format(CInt(vd(j)), LocalizedText.Default.GetText(12106))
                            Next
                            pp1(i)(1) = Join(vd, LocalizedText.Default.GetText(12114))
                        End If
                        If pp1(i)(1) = "" Then
                            pp1.RemoveAt(i)
                        End If
                    Next
                    ' Page 1 always uses a 5-minute step from pp1(0), the first row in page order.
                    ' There is no name-specific rule here.
                    If 页号 = 1 Then
                        更新时间点 = Date.Parse(pp1(0)(2)).AddMinutes(5)
                    End If
                    tssl.Text = 彩票名称 & LocalizedText.Default.GetText(12120) & 线路 & LocalizedText.Default.GetText(12128) & 页号 & LocalizedText.Default.GetText(12134)
                    Application.DoEvents()
                    pp1.Reverse()
                    Return pp1.ToArray
                Catch ex As Exception
                    pp1.Clear()
                    Return pp1.ToArray
                End Try
            Else
                ' A 线路 value with no branch leaves the loop without touching 失败次数 or 更新时间点.
                Exit While
            End If
        End While
        ' Reached only by an unhandled 线路, because every branch that parses returns from inside
        ' the loop.
        Return Nothing
    End Function
End Class
