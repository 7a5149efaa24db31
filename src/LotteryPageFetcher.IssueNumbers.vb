' Converts, steps and scrapes lottery issue numbers (期号) for the game named in 彩票名称. 期号转标准 expands
' a shortened issue number into a full one by adding year digits taken from the current clock,
' using a sample pattern to choose the rewrite. 求下期期号 and 求上期期号 move one issue forward or back.
' They pick their path from the flags and the per-period count found at the index of 彩票名称 within
' 全部彩票名称, and 求下N期号 and 求上N期号 repeat them. 返回低频彩票数据 downloads a history page, cuts out the marquee
' section and splits it into [issue, numbers…] rows, so 彩票名称 must be set before it or the stepping
' methods run.
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Text
Partial Public Class LotteryPageFetcher
    ''' <summary>
    ''' Shared by every method below. Its position in 全部彩票名称 selects the flags and the period count,
    ''' and its exact text selects the page and the parsing branch.
    ''' </summary>
    Public 彩票名称 As String
    ''' <summary>
    ''' An unrecognised sample falls to Case Else and returns "". The results from the short samples
    ''' depend on the current year, so the same input can expand differently in another century or
    ''' year.
    ''' </summary>
    Public Function 期号转标准(ByVal 期号样板 As String, ByVal 非标准期号 As String) As String
        Select Case 期号样板
            Case "标准期号"
                Return 非标准期号

            Case "20140401"
                ' For example, "20140401" becomes "2014040101".
                Return 非标准期号.Insert(8, "01")

            Case "140401"
                ' Only the century is prefixed. In 2024, Now.Year gives "2024", its first two
                ' characters are "20", and "140401" becomes "20140401".
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号

            Case "140401" & "-01"
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号.Insert(6, "-01")

            Case "140401" & "01"
                ' With a six-digit input, "140401" becomes "14040101" and then "2014040101".
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号.Insert(6, "01")

            Case "140401-01", "140401-1"
                ' Splits at the dash and pads the suffix to two digits, so "140401-1" becomes
                ' "140401-01". The input must contain a dash and a numeric suffix, or the index or
                ' CInt step throws.
                Dim s() As String = Split(非标准期号, "-")
                Return s(0) & "-" & Format(CInt(s(1)), "00")

            Case "20140401"
                Return Now.Year.ToString & 非标准期号

            Case "20140401" & "01"
                ' The full current year is prefixed. In 2024, "0401" becomes "040101" and then
                ' "2024040101".
                Return Now.Year.ToString & 非标准期号.Insert(4, "01")

            Case "20140401-01"
                Dim s() As String = Split(非标准期号, "-")
                ' In 2024, "0401-3" becomes "20240401-03".
                Return Now.Year.ToString & s(0) & "-" & Format(CInt(s(1)), "00")

            Case "2014-04-01"
                Return Format(Now, "yyyy") & "-" & 非标准期号

            Case "2014-04-01-01"
                ' The whole input is the draw number. In 2024, "3" becomes "2024-03".
                Return Format(Now, "yyyy") & "-" & Format(CInt(非标准期号), "00")

            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Without the flag, the issue is read as 4 digits plus 3 digits, and any further characters
    ''' are dropped. With a count of 153, "2024015" becomes "2024016", while "2024153" rolls to
    ''' "2025" &amp; "001".
    ''' </summary>
    Public Function 求下期期号(ByVal 最新期号 As String) As String
        If 高频属性(Array.IndexOf(全部彩票名称, 彩票名称)) = False Then
            Dim s As String() = New String() {最新期号.Substring(0, 4), 最新期号.Substring(4, 3)}
            If CInt(s(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                Return s(0) & Format(CInt(s(1)) + 1, "000")
            Else
                s(0) = Format(CInt(s(0)), "00")
                Return Format(CInt(s(0)) + 1, "00") & "001"
            End If
        Else
            If 最新期号.Contains("-") = True Then
                ' The split is at the last dash, so "2024-04-01-05" splits into "2024-04-01" and
                ' "05".
                Dim s() As String = {最新期号.Substring(0, 最新期号.LastIndexOf("-")), 最新期号.Substring(最新期号.LastIndexOf("-") + 1)}
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                    If CInt(s(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                        Return s(0) & "-" & Format(CInt(s(1)) + 1, "00")
                    Else
                        ' Rollover for a compact date: Format(20240401, "0000-00-00") gives
                        ' "2024-04-01", which is parsed and moved one day. With a count of 12,
                        ' "20240401-12" becomes "20240402-01".
                        s(0) = Format(CInt(s(0)), "0000-00-00")
                        Dim d As Date = Date.Parse(s(0))
                        Return Format(d.AddDays(1), "yyyyMMdd") & "-01"
                    End If

                Else '不是数字是yyyy-MM-dd-NN这种

                    If CInt(s(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                        Return s(0) & "-" & Format(CInt(s(1)) + 1, "00")
                    Else
                        ' AddDays carries across month and year ends, so the last draw of
                        ' "2024-04-30" leads to "2024-05-01-01".
                        Dim d As Date = Date.Parse(s(0))
                        Return Format(d.AddDays(1), "yyyy-MM-dd") & "-01"
                    End If
                End If
            Else '不含-的，就是整数型yyyyMM型
                ' The number is incremented while its width is kept, so "0099" becomes "0100". A
                ' value that outgrows the pattern gains a digit, so "999" becomes "1000".
                Return Format(CInt(最新期号) + 1, StrDup(最新期号.Length, "0"))
            End If
        End If
    End Function
    Public Function 求下N期号(ByVal 最新期号 As String, ByVal N As Integer) As String
        ' N = 0 returns the input unchanged. For a negative N the loop body never runs, so a
        ' single step is still taken.
        If N = 0 Then Return 最新期号
        Dim 下期期号 As String = 求下期期号(最新期号)
        For i = 2 To N
            下期期号 = 求下期期号(下期期号)
        Next
        Return 下期期号
    End Function
    Public Function 求上N期号(ByVal 最新期号 As String, ByVal N As Integer) As String
        ' This mirrors 求下N期号 and uses the backward step, with the same handling of N = 0 and
        ' negative N.
        If N = 0 Then Return 最新期号
        Dim 上期期号 As String = 求上期期号(最新期号)
        For i = 2 To N
            上期期号 = 求上期期号(上期期号)
        Next
        Return 上期期号

    End Function
    Public Function 求上期期号(ByVal 最新期号 As String) As String
        ' Draw 001 moves back to the previous year and appends the period count exactly as
        ' 一天或年销售期数 returns it. With a count of 153, "2025001" becomes "2024153".
        If 高频属性(Array.IndexOf(全部彩票名称, 彩票名称)) = False Then
            Dim s As String() = New String() {最新期号.Substring(0, 4), 最新期号.Substring(4, 3)}
            If CInt(s(1)) - 1 > 0 Then
                Return s(0) & Format(CInt(s(1)) - 1, "000")
            Else
                s(0) = Format(CInt(s(0)), "00")
                Return Format(CInt(s(0)) - 1, "00") & 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称))
            End If
        Else
            ' Plain integers keep their width when decremented, as in the forward step.
            If 最新期号.Contains("-") = False Then Return Format(CInt(最新期号) - 1, StrDup(最新期号.Length, "0"))
            ' Only dashed issues reach this point, because plain integers returned above.
            Dim s() As String = {最新期号.Substring(0, 最新期号.LastIndexOf("-")), 最新期号.Substring(最新期号.LastIndexOf("-") + 1)}
            If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) = True Then
                If CInt(s(1)) - 1 > 0 Then
                    Return s(0) & "-" & Format(CInt(s(1)) - 1, "00")
                Else
                    ' Draw 01 moves to the previous day with the period count as its number. With
                    ' a count of 84, "20240401-01" becomes "20240331-84".
                    s(0) = Format(CInt(s(0)), "0000-00-00")
                    Dim d As Date = Date.Parse(s(0))
                    Return Format(d.AddDays(-1), "yyyyMMdd") & "-" & Format(一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)), "00")
                End If

            Else '不是数字是yyyy-MM-dd-NN这种
                If CInt(s(1)) - 1 > 0 Then
                    Return s(0) & "-" & Format(CInt(s(1)) - 1, "00")
                Else
                    ' The date is parsed and stepped back one day, so the first draw of
                    ' "2024-03-01" leads to "2024-02-29" in a leap year.
                    Dim d As Date = Date.Parse(s(0))
                    Return Format(d.AddDays(-1), "yyyy-MM-dd") & "-" & Format(一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)), "00")
                End If

            End If
        End If
    End Function
    '返回数字
    Private Function ExtractDigits(ByVal text As String) As String
        ' Tests each character separately and keeps the ones IsNumeric accepts. For example,
        ' "第2024001期" becomes "2024001".
        Dim sb As New StringBuilder
        For i = 0 To text.Length - 1
            If IsNumeric(text(i)) Then sb.Append(text(i))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Order is preserved. Whole strings that IsNumeric accepts, such as "-3" or "1.5", pass as
    ''' well.
    ''' </summary>
    Private Function FilterNumericStrings(ByVal array As String()) As String()
        Dim 数字项 As New List(Of String)
        For i = 0 To array.Length - 1
            If IsNumeric(array(i)) Then
                数字项.Add(array(i))
            End If
        Next
        Return 数字项.ToArray()
    End Function


    '返回低频彩数据列表，一个彩票期号和号码一个数组，在列表中。
    Public Function 返回低频彩票数据() As List(Of String())
        ' If 彩票名称 matches none of the six names, 网址 stays Nothing and no parsing branch runs, so
        ' the list comes back empty.
        Dim 网址 As String = Nothing
        Dim 一期 As List(Of String) = New List(Of String)
        Dim 前区 As List(Of String) = New List(Of String)
        Dim 后区 As List(Of String) = New List(Of String)
        Dim 彩期 As List(Of String()) = New List(Of String())
        Dim 网页 As String
        Dim 一期号码() As String

        If 彩票名称 = "双色球" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=1"

        If 彩票名称 = "3D" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=4"

        If 彩票名称 = "上海时时乐" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=6"

        If 彩票名称 = "七乐彩" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=2"
        If 彩票名称 = "七星彩" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=7"
        If 彩票名称 = "福彩3D" Then 网址 = "http://www.lottery.gov.cn/historykj/history.jspx?_ltype=5"

        ' Every exception is swallowed here, whether from the download, a page without a "marquee"
        ' marker, or a bad field. Rows added before the failure stay in the returned list.
        Try
            网页 = 返回网页源码2(网址)
            网页 = Split(Split(网页, "marquee")(1), ">>")(0)

            ' Rows come from splitting on "<p>" and fields from splitting on "…". Field 0 is the
            ' issue, fields 2–4 and 5–7 are each concatenated without a separator, and the result
            ' is [issue, front, back].
            If 彩票名称 = "双色球" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ' ReDim Preserve to 8 slots pads short rows with Nothing and cuts longer ones,
                    ' so indexes 2–7 cannot go out of range.
                    ReDim Preserve 一期号码(8 - 1)
                    前区.Clear()
                    For 号位 = 2 To 4
                        前区.Add(一期号码(号位))
                    Next
                    后区.Clear()
                    For 后区号位 = 5 To 7
                        后区.Add(一期号码(后区号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, ""), Join(后区.ToArray, "")})
                Next

            ElseIf 彩票名称 = "3D" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                一期.RemoveAt(0) '删除第一行不用的
                ' After the first piece is dropped, fields 2–4 form the number. Branches that skip
                ' RemoveAt also turn the text before the first "<p>" into a row.
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ReDim Preserve 一期号码(5 - 1)
                    前区.Clear()
                    For 号位 = 2 To 4
                        前区.Add(一期号码(号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, "")})
                Next
            ElseIf 彩票名称 = "上海时时乐" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ' Seven slots are kept, and fields 2–6 are joined.
                    ReDim Preserve 一期号码(7 - 1)
                    前区.Clear()
                    For 号位 = 2 To 6
                        前区.Add(一期号码(号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, "")})

                Next
            ElseIf 彩票名称 = "福彩3D" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ' Fifteen slots are kept, but only fields 2–8 are read.
                    ReDim Preserve 一期号码(15 - 1)
                    前区.Clear()
                    For 号位 = 2 To 8
                        前区.Add(一期号码(号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, "")})
                Next


            ElseIf 彩票名称 = "七星彩" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                一期.RemoveAt(0) '删除第一行不用的
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ' Nine slots are kept, and fields 2–8 are joined after the first piece is
                    ' dropped.
                    ReDim Preserve 一期号码(9 - 1)
                    前区.Clear()
                    For 号位 = 2 To 8
                        前区.Add(一期号码(号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, "")})
                Next
            ElseIf 彩票名称 = "七乐彩" Then
                一期 = 网页.Split(New String() {"<p>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                For 行号 = 0 To 一期.Count - 1
                    一期号码 = 一期(行号).Split(New String() {"…"}, StringSplitOptions.RemoveEmptyEntries)
                    ReDim Preserve 一期号码(9 - 1)
                    前区.Clear()
                    For 号位 = 2 To 8
                        前区.Add(一期号码(号位))
                    Next
                    彩期.Add(New String() {一期号码(0), Join(前区.ToArray, "")})
                Next
            End If

        Catch ex As Exception

        End Try

        ' Each entry is an array whose element 0 is the issue and whose later elements are the
        ' joined number groups.
        Return 彩期

    End Function
    Public Function 返回网页源码1(ByVal 地址 As String) As String
        ' Setting Proxy to Nothing bypasses any system proxy for this request, and Using disposes
        ' the client after the string is downloaded.
        Using wc As New System.Net.WebClient
            wc.Proxy = Nothing
            Return wc.DownloadString(地址)
        End Using
    End Function

End Class
