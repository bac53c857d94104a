' Downloads one page of draw history for the lottery in 彩票名称 from the source chosen by the shared
' field 线路, cuts the reply apart with string splits, and returns rows that are mostly {issue,
' numbers, time}. Issue separators and number spacing are chosen per name and per 彩票类型. The outer
' Do loop exists for retries: an empty reply increments the shared counter 失败次数 and re-runs the
' branch only while that counter is at most 1, and nothing is counted or retried once stopxc is
' set. Page 1 usually also sets 更新时间点 from one row's time, and each fetching branch writes
' StatusLabel and pumps UI messages before a successful return. Route 2 rewrites 线路 to 3 and loops
' into the route 3 branch, an unmatched route returns Nothing, and parse failures usually return
' an empty array.
Imports System.Text

Partial Public Class LotteryScraper

    ''' <summary>
    ''' 页号 is 1-based and page 1 means the newest data; most date-based routes step back 页号 - 1 days
    ''' from today. Callers get Nothing only for an unmatched 线路 and an empty outer array for most
    ''' parse failures. Otherwise they get rows whose width depends on the route: routes 4, 8 and 9
    ''' build two-element rows with no time. 失败次数 is not reset here, so its value on entry limits
    ''' how many retries remain.
    ''' </summary>
    Public Function 获取某页数据(ByVal 页号 As Integer) As String()()

        ' Every fetching branch ends in a Return, so this loop only repeats through Continue Do
        ' after an empty download, or through the route 2 branch, which switches 线路 before
        ' looping.
        Do

            ' Route 0 builds a query from Route0Codes with a 50-row window whose from offset is 0
            ' - (页数 - 1).
            If 线路 = 0 Then '通用
                Dim 彩票类型, s As String
                彩票类型 = "" : s = ""
                Dim 结果网址, 当前网址 As Uri
                Dim k, 页数 As Integer
                Dim ls As New List(Of String)
                Dim li As New List(Of String())

                ' 彩票类型 steers the final formatting: "number" joins the drawn values with no
                ' separator, "detail" joins them with spaces, and each type uses its own issue
                ' separators.
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                页数 = 页号
                ' Between 01:20 and 09:20 today, page 1 is fetched with 页数 = 2, so the URL carries
                ' from=-1 instead of from=0; DateTime.Parse of a bare time gives today's date at
                ' that time. At 05:00, 页数 becomes 2 and from = 0 - (2 - 1) = -1. At 10:00 it stays
                ' 1 and from = 0. Only 页数 changes; 页号 still drives the page-1 checks below.
                If 页数 = 1 Then
                    If Now() >= DateTime.Parse("1:20") And Now() <= DateTime.Parse("9:20") Then 页数 = 2 Else 页数 = 1
                End If

                ' PageEncoding is a shared field set per route; this route also passes UTF-8
                ' straight to DownloadPage.
                PageEncoding = Encoding.UTF8
                ' An unknown name gives k = -1, and Route0Codes(k) then throws outside the
                ' Try.
                k = Array.IndexOf(Route0Names, 彩票名称)
                ' These five names use a query without the ssc=1 flag; all other names add it,
                ' with the same classid and from values.
                If {"北京赛车", "三分赛车", "五分赛车", "十分赛车", "一分赛车"}.Contains(彩票名称) Then
                    结果网址 = New Uri("http://baidu.umaman.com/php/open_trend.php?classid=" & Route0Codes(k) & "&r=0.73381221527606_1381793128112&num=50&from=" & (0 - (页数 - 1)))
                Else
                    结果网址 = New Uri("http://baidu.umaman.com/php/open_trend.php?classid=" & Route0Codes(k) & "&r=0.73381221527606_1381793128112&num=50&ssc=1&from=" & (0 - (页数 - 1)))
                End If
                当前网址 = New Uri("http://baidu.umaman.com/?classID=" & Route0Codes(k))
                Dim z As New 返回网页源码
                s = z.DownloadPage(结果网址.ToString, Encoding.UTF8)

                ' An empty reply counts as a failure. The first one raises 失败次数 to 1 and re-runs
                ' this branch from the top. A second raises it to 2 and falls through to parsing,
                ' which finds no rows. With stopxc set, nothing is counted and the empty text goes
                ' straight to parsing.
                If s = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The table sits after the last script block and ends before the first "
                    ' </div>". Splitting on </tr> gives one piece per row, and the piece before
                    ' the first row end is dropped.
                    s = Split(s, "</script>").Last()
                    s = Split(s, " </div>")(0)
                    ls = Split(s, "</tr>").ToList
                    ls.RemoveAt(0)
                    For i = 0 To ls.Count - 1
                        ' Each row is split on the fixed-width cell opener: piece 0 carries the
                        ' issue, piece 1 the time and piece 2 the numbers, as read below.
                        li.Add(ls(i).Split({"<td width=""93"">"}, StringSplitOptions.RemoveEmptyEntries))
                    Next
                    ' Walks backwards because rows with no numbers are removed at the end of the
                    ' body, and removing index i never shifts the lower indexes still to be
                    ' visited.
                    For i = li.Count - 1 To 0 Step -1
                        ' Resizing to three makes indexes 0 to 2 exist. A row with fewer cells
                        ' gets Nothing entries, the string calls below on them throw, and the
                        ' Catch then empties the whole page.
                        Array.Resize(li(i), 3)
                        li(i)(0) = Split(li(i)(0), "id_nbr="">")(1)
                        ' The time cell is saved in temp because slot 1 is overwritten with the
                        ' numbers, which reorders the row from {issue, time, numbers} to {issue,
                        ' numbers, time}.
                        Dim temp As String = li(i)(1), st() As String
                        st = li(i)(2).Split(New String() {"</td>", ""}, StringSplitOptions.RemoveEmptyEntries)
                        ' Only the items FilterNumericItems returns are kept. When none survive,
                        ' the numbers slot becomes empty and the row is dropped at the end of this
                        ' pass.
                        st = FilterNumericItems(st)
                        If st.Length = 0 Then
                            li(i)(1) = ""
                        Else
                            li(i)(1) = Join(st, ",")
                        End If
                        li(i)(2) = Split(temp, "nbr_time"">")(1)

                        ' Separators go after the eighth character, so 20240101001 becomes
                        ' 20240101-001 for the listed number names and 20240101/001 for the listed
                        ' detail names. An issue shorter than eight characters makes Insert throw
                        ' and empties the page. Numbers joined as 1,2,3 end as 123 for number type
                        ' and as 1 2 3 for detail.
                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "幸运飞艇", "极速赛车", "利方彩票100", ""
                                    li(i)(0) = li(i)(0).Insert(8, "-")
                                Case ""
                                    li(i)(0) = li(i)(0).Insert(8, "")
                            End Select
                            li(i)(1) = li(i)(1).Replace(",", "")
                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "欢乐生肖", "六合彩", "十分六合彩", "香港六合彩"
                                    li(i)(0) = li(i)(0).Insert(8, "/")
                            End Select
                            li(i)(1) = li(i)(1).Replace(",", " ")
                        End If

                        If li(i)(1) = "" Then li.RemoveAt(i)
                    Next

                    ' Only page 1 sets 更新时间点, from li(0), the page's first row, before the list is
                    ' reversed. The first tested name adds 10 minutes when the time-of-day part
                    ' after the space lies strictly between 01:20 and 09:20 today, and 5 minutes
                    ' otherwise. The second name adds 30 and all others add 10. For 2024-01-01
                    ' 03:15:00 the part 03:15:00 is in range, giving 2024-01-01 03:25:00. An empty
                    ' li throws into the Catch.
                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(li(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(li(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                        End If
                    End If

                    ' The status text names the lottery, route and page; DoEvents lets queued UI
                    ' messages run before the method returns.
                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    ' Reversal puts the page's first row last in the returned array.
                    li.Reverse()
                    Return li.ToArray
                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 1 Then 'N3
                ' Route 1 requests a gb2312 page whose n parameter is 页号 itself, so paging follows
                ' the source's page numbers rather than dates. An unmatched name gives n = -1, and
                ' Route1Codes(n) throws before any Try.
                Dim 彩票类型, s As String
                彩票类型 = "" : s = ""
                Dim ls As New List(Of String)
                Dim li As New List(Of String())
                Dim lb()() As String
                ReDim lb(-1)
                Dim 结果网址, 当前网址 As Uri
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                PageEncoding = Encoding.GetEncoding("gb2312")
                Dim n As Integer = Array.IndexOf(Route1Names, 彩票名称)
                结果网址 = New Uri("http://www.60bbs.com/ajax.php?m=KaikpCha&k=" & Route1Codes(n) & "&n=" & 页号)
                当前网址 = New Uri("http://www.60bbs.com/kqk_qihao/cqssc/" & Route1Codes(n) & ".html")

                Dim z As New 返回网页源码
                s = z.DownloadPage(结果网址.ToString, Encoding.GetEncoding("gb2312"))

                If s = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' Only the text between the first and second </script> is used, up to the
                    ' first </table>. Its rows are split on </tr> with empty pieces removed, and
                    ' the leading header piece is dropped.
                    s = Split(Split(s, "</script>")(1), "</table>")(0)
                    ls = s.Split(New String() {"</tr>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    ls.RemoveAt(0)
                    ReDim lb(ls.Count - 1)
                    For i = 0 To ls.Count - 1
                        ' lb holds the raw cells of each row: cell 0 the issue, cell 1 the time,
                        ' and cell 2 the numbers separated by empty <i></i> pairs.
                        lb(i) = ls(i).Split(New String() {"</td>"}, StringSplitOptions.RemoveEmptyEntries)
                    Next
                    ' Both branches apply the same extraction, and 彩票类型 only changes the issue
                    ' separator in the pass after them. Each row has its own Try, so a malformed
                    ' row is skipped instead of emptying the page.
                    If 彩票类型 = "number" Then
                        For i = 0 To lb.Length - 1
                            Try
                                s = lb(i)(0)
                                ' The issue is whatever follows the last "</" within the part of
                                ' the cell before its first ">".
                                lb(i)(0) = Split(Split(s, ">")(0), "</").Last

                                s = lb(i)(2)
                                Dim ls1() As String = s.Split(New String() {"<i></i>"}, StringSplitOptions.RemoveEmptyEntries) : ls1 = FilterNumericItems(ls1)
                                s = lb(i)(1)
                                ' Numbers are joined with no separator for both types, and the
                                ' time becomes the text after the cell's last ">".
                                lb(i)(1) = Join(ls1, "") : lb(i)(2) = Split(s, ">").Last

                                ' A fresh three-element array is added, so later edits to li rows
                                ' leave lb untouched.
                                li.Add(New String() {lb(i)(0), lb(i)(1), lb(i)(2)})
                            Catch ex As Exception

                            End Try
                        Next
                    ElseIf 彩票类型 = "detail" Then
                        For i = 0 To lb.Length - 1
                            Try
                                s = lb(i)(0)
                                lb(i)(0) = Split(Split(s, ">")(0), "</").Last

                                s = lb(i)(2)
                                Dim ls1() As String = s.Split(New String() {"<i></i>"}, StringSplitOptions.RemoveEmptyEntries) : ls1 = FilterNumericItems(ls1)
                                s = lb(i)(1)
                                lb(i)(1) = Join(ls1, "") : lb(i)(2) = Split(s, ">").Last

                                li.Add(New String() {lb(i)(0), lb(i)(1), lb(i)(2)})
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                    ' Number issues get "-" after the eighth character and detail issues get "/",
                    ' so 20240101001 becomes 20240101-001 or 20240101/001. The detail branch skips
                    ' an empty name. A short issue throws and empties the page.
                    For i = li.Count - 1 To 0 Step -1
                        If 彩票类型 = "number" Then
                            li(i)(0) = li(i)(0).Insert(8, "-")
                        ElseIf 彩票类型 = "detail" AndAlso 彩票名称 <> "" Then
                            li(i)(0) = li(i)(0).Insert(8, "/")
                        End If
                    Next
                    lb = li.ToArray

                    ' Uses the same timing rule as route 0, read from lb(0), the page's first row.
                    ' For the 30-minute name the issues are edited only after the time is set, so
                    ' the time is unaffected.
                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(lb(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(lb(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(30)
                            For i = 0 To lb.Length - 1
                                lb(i)(0) = Replace(lb(i)(0), "20", "")
                            Next
                        Else
                            更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    ' Reversed so the page's first row is returned last, matching route 0.
                    Array.Reverse(lb)
                    Return lb

                Catch ex As Exception
                    ' A failure outside the per-row Try blocks, such as an empty lb at the timing
                    ' step, returns an empty array.
                    ReDim lb(-1)
                    Return lb
                End Try

            ElseIf 线路 = 2 Then
                线路 = 3

            ElseIf 线路 = 4 Then
                ' Route 4 combines two sources: the first reply gives two-element {issue, numbers}
                ' rows and a second request may append one more. There is no time column, so this
                ' branch sets no 更新时间点 and does not reverse.
                Dim s As String, 结果网址 As Uri
                s = ""
                Dim ls As New List(Of String), su() As String
                Dim lb()() As String
                ReDim lb(-1)

                PageEncoding = Encoding.GetEncoding("gb2312")
                结果网址 = New Uri("http://www.0411zst.net/ajax.php?op=kjgg")

                ' The request goes through FetchPageWithCookies with the shared CookieHeader.
                s = FetchPageWithCookies(结果网址, CookieHeader, 结果网址)

                If s = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The row data lies between the first aktr1"> marker and the next </tr>.
                    ' Splitting on <td> gives one piece per entry, and the piece before the first
                    ' <td> is dropped.
                    s = Split(s, "aktr1"">")(1)
                    s = Split(s, "</tr>")(0)
                    ls = Split(s, "<td>").ToList
                    ls.RemoveAt(0)
                    ReDim lb(ls.Count - 1)
                    For i = 0 To ls.Count - 1
                        ' Within each piece, the filtered items at indexes 1 and 2 become the
                        ' issue and the numbers. Fewer than three filtered items throws and
                        ' empties the page.
                        su = ls(i).Split(New String() {"</td>", ""}, StringSplitOptions.RemoveEmptyEntries)
                        su = FilterNumericItems(su)
                        lb(i) = New String(1) {}
                        lb(i)(0) = su(1)
                        lb(i)(0) = lb(i)(0).Insert(8, "")
                        lb(i)(1) = su(2)
                    Next
                Catch ex As Exception
                    ReDim lb(-1)
                    Return lb
                End Try

                结果网址 = New Uri("")
                Dim z As New 返回网页源码
                s = z.DownloadPage(结果网址.ToString, Encoding.UTF8)
                ' An empty second reply restarts the whole branch with Continue Do, first request
                ' included, and leaves 失败次数 unchanged.
                If s = "" And Not stopxc Then Continue Do

                Try
                    s = Split(s, "")(3)
                    s = Split(s, "")(1)
                    s = Split(s, "")(0)
                    ' ReDim Preserve grows lb by one slot for the extra row and keeps the table
                    ' rows.
                    ReDim Preserve lb(lb.Length)
                    lb(lb.Length - 1) = New String(1) {}
                    lb(lb.Length - 1)(0) = Split(Split(s, "")(1), "")(0)
                    lb(lb.Length - 1)(0) = lb(lb.Length - 1)(0).Insert(8, "")
                    su = s.Split(New String() {"", ""}, StringSplitOptions.RemoveEmptyEntries)
                    su = FilterNumericItems(su)
                    lb(lb.Length - 1)(1) = Join(su, "")
                    ' The extra row is dropped when its issue equals the last table row's issue.
                    ' With no table rows, lb.Length - 2 is -1 and the lookup throws, so the Catch
                    ' returns an empty array.
                    If lb(lb.Length - 1)(0) = lb(lb.Length - 2)(0) Then
                        Array.Resize(lb, lb.Length - 1)
                    End If
                Catch ex As Exception
                    ReDim lb(-1)
                    Return lb
                End Try

                StatusLabel.Text = 彩票名称 & ""
                Application.DoEvents()

                ' Rows come back in table order, followed by the extra row when it was kept.
                Return lb

            ElseIf 线路 = 3 Then
                ' Route 3 fetches by date. Page 1 runs in its own inner loop and computes 更新时间点.
                ' Other pages fetch the day 页号 - 1 before today and leave the time slot empty.
                ' Route 2 also ends up here after switching 线路.
                Dim 彩票类型, d3 As String
                彩票类型 = "" : d3 = ""
                Dim ls As New List(Of String)
                Dim lb()() As String
                ReDim lb(-1)
                Dim su(), Rc() As String
                Dim li As New List(Of String())
                Dim 当前网址 As Uri
                Dim di, 期号, 号码, 时间, 日期 As String

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                PageEncoding = Encoding.UTF8
                Dim l As Integer = Array.IndexOf(Route3Names, 彩票名称)

                If 页号 = 1 Then
                    ' Continue Do inside this inner loop re-requests page 1. The empty-reply check
                    ' re-requests without touching 失败次数, while the Catch allows one counted retry.
                    ' Exit Do leaves after a success or when no retry is granted.
                    Do
                        Try
                            当前网址 = New Uri("" & Route3Codes(l) & "" & Format(Now, ""))
                            d3 = FetchPageWithCookies(当前网址, CookieHeader, 当前网址)
                            If d3 = "" And Not stopxc Then Continue Do
                            ' The reply is split into entries with the first piece dropped. Each
                            ' entry yields its issue, numbers and time from marked segments, and
                            ' entries whose numbers come out empty are skipped.
                            ls = Split(d3, "").ToList
                            ls.RemoveAt(0)
                            For j = 0 To ls.Count - 1
                                di = ls(j)
                                期号 = Split(di, "")(1)
                                期号 = Split(期号, "")(0)
                                号码 = Split(di, "")(1)
                                号码 = Split(号码, "")(0)
                                号码 = Replace(号码, "", "")
                                If 号码 = "" Then Continue For
                                时间 = Split(Split(di, "")(1), "")(0)
                                If 彩票类型 = "number" Then
                                    ' Depending on the name, the issue either gets the first two
                                    ' digits of the current year prefixed (20 in 2024) with the
                                    ' separator after its sixth character, or gets the separator
                                    ' after its eighth. Number type strips commas from the numbers
                                    ' and detail turns them into spaces.
                                    If 彩票名称.Contains("") Then
                                        期号 = Now.Year.ToString().Substring(0, 2) & 期号.Insert(6, "")
                                    Else
                                        期号 = 期号.Insert(8, "")
                                    End If
                                    号码 = 号码.Replace(",", "")
                                ElseIf 彩票类型 = "detail" Then
                                    If 彩票名称 = "" Then
                                        期号 = 期号.Insert(8, "")
                                    Else
                                        期号 = Now.Year.ToString().Substring(0, 2) & 期号.Insert(6, "")
                                    End If
                                    号码 = 号码.Replace(",", " ")
                                End If
                                li.Add(New String() {期号, 号码, 时间})
                            Next
                            lb = li.ToArray
                            ' Timing uses lb(0), the first entry on the page, before Array.Reverse
                            ' moves it last; the rule matches route 0.
                            If 彩票名称 = "北京PK10" Then
                                If DateTime.Parse(lb(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(lb(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                    更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(10)
                                Else
                                    更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(5)
                                End If
                            ElseIf 彩票名称 = "重庆时时彩" Then
                                更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(30)
                            Else
                                更新时间点 = DateTime.Parse(lb(0)(2)).AddMinutes(10)
                            End If
                            Array.Reverse(lb)
                        Catch ex As Exception
                            ' Only an empty d3 earns a counted retry. Otherwise Exit Do runs and
                            ' whatever lb holds is returned. That is still the empty array when
                            ' the failure came before lb = li.ToArray, and the unreversed rows
                            ' when it came after.
                            If d3 = "" And Not stopxc Then
                                失败次数 += 1
                                If 失败次数 <= 1 Then Continue Do
                            End If
                        End Try
                        Exit Do
                    Loop
                Else
                    日期 = Format(Now.AddDays(1 - 页号), "")
                    当前网址 = New Uri("" & Route3Codes(l) & "" & 日期)
                    ' The URL carries 日期, the date 页号 - 1 days before today, so page 3 asks for
                    ' two days ago.
                    d3 = FetchPageWithCookies(当前网址, CookieHeader, 当前网址)
                    If d3 = "" And Not stopxc Then
                        失败次数 += 1
                        If 失败次数 <= 1 Then Continue Do
                    End If
                    Try
                        ' The table section is cut out by two splits and split into entries, and
                        ' the trailing piece is removed. Each entry's second and third segments
                        ' hold the issue and the numbers, and the time slot is set to an empty
                        ' string.
                        di = Split(d3, "")(1)
                        di = Split(di, "")(0)
                        ls = Split(di, "").ToList
                        ls.RemoveAt(ls.Count - 1)
                        ReDim lb(ls.Count - 1)
                        For j = 0 To ls.Count - 1
                            lb(j) = New String(2) {}
                            su = Split(ls(j), "")
                            lb(j)(0) = Split(su(1), "")(1)
                            lb(j)(0) = Replace(Replace(lb(j)(0), "", ""), "", "")
                            Rc = su(2).Split(New String() {"", "", ""}, StringSplitOptions.RemoveEmptyEntries)
                            Rc = FilterNumericItems(Rc)
                            lb(j)(1) = Join(Rc, "")
                            lb(j)(2) = ""
                            If 彩票类型 = "number" Then
                                lb(j)(0) = lb(j)(0).Insert(8, "")
                                lb(j)(1) = lb(j)(1).Replace(",", "")
                            ElseIf 彩票类型 = "detail" Then
                                If 彩票名称 = "" Then
                                    lb(j)(0) = lb(j)(0).Insert(8, "")
                                Else
                                    ' For detail names other than the matched one, the first two
                                    ' characters of 日期 are prefixed and the separator goes after
                                    ' the sixth character.
                                    lb(j)(0) = 日期.Substring(0, 2) & lb(j)(0).Insert(6, "")
                                End If
                                lb(j)(1) = lb(j)(1).Replace(",", " ")
                            End If
                        Next
                        Array.Reverse(lb)
                    Catch ex As Exception
                        ' A parse failure here is retried once whatever d3 holds. When no retry
                        ' happens, execution reaches the Return with lb only as far as it was
                        ' filled, so rows after the failing one stay Nothing.
                        If Not stopxc Then
                            失败次数 += 1
                            If 失败次数 <= 1 Then Continue Do
                        End If
                    End Try
                End If

                StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                Application.DoEvents()

                Return lb

            ElseIf 线路 = 5 Then
                ' Route 5 queries by the date string d2. For page 1 it first extracts a second
                ' address from the reply and fetches that. Only detail names get their rows
                ' filled; number names leave each row's three slots as Nothing.
                Dim 彩票类型, d2, d3 As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                彩票类型 = "" : d3 = ""
                Dim q3()() As String
                Dim ser(), tpa() As String
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                ' The formatted current time is compared as a string with this lottery's 首开时间
                ' entry. At or before that entry the date goes back 页号 days, otherwise 页号 - 1, so
                ' page 1 means yesterday before the entry and today after it.
                If Format(Now, "") <= 首开时间(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                    d2 = Format(Now.AddDays(0 - 页号), "yyyy-MM-dd")
                Else
                    d2 = Format(Now.AddDays(1 - 页号), "yyyy-MM-dd")
                End If

                ' ser holds the year, month and day parts of d2 in that order and feeds the query
                ' string.
                ser = d2.Split("-"c)

                PageEncoding = Encoding.GetEncoding("gb2312")
                结果网址 = New Uri("http://www.bwlc.net/open/query.html?lottery=")

                If 页号 = 1 Then
                    当前网址 = New Uri("http://api.bwlc.net/outer/open.do?lotteryType=" & ser(0) & "&issue=" & ser(1) _
                                       & "&jsoncallback=jQuery18306073976976116184_1382793148239&currentPage=" & ser(2))
                    ' An empty first reply restarts the branch without counting. The reply is then
                    ' cut down by four splits to the address fetched in the loop below.
                    d3 = FetchPageWithCookies(结果网址, CookieHeader, 当前网址)
                    If d3 = "" And Not stopxc Then Continue Do
                    d3 = Split(d3, "")(1)
                    d3 = Split(d3, "")(0)
                    d3 = Split(d3, "")(1)
                    d3 = Split(d3, "")(0)

                    ' The loop stops on a non-empty reply or on stopxc, and otherwise counts
                    ' failures until 失败次数 exceeds 1. Starting from 0 it makes at most two
                    ' requests; starting from 1, only one. A reply still empty afterwards makes
                    ' the parse below throw and return an empty array.
                    Do
                        当前网址 = New Uri(d3)
                        d3 = FetchPageWithCookies(结果网址, CookieHeader, 当前网址)
                        If d3 <> "" OrElse stopxc Then Exit Do
                        失败次数 += 1
                    Loop Until 失败次数 > 1

                Else
                    当前网址 = New Uri("http://www.bwlc.net/trend/query/" & d2 & "")
                    d3 = FetchPageWithCookies(结果网址, CookieHeader, 当前网址)
                    If d3 = "" And Not stopxc Then Continue Do
                End If

                Try
                    ' The table is the JSON resultHtml string up to the next quote. Splitting on
                    ' tr"> and dropping the first three pieces leaves one piece per draw.
                    d3 = Split(d3, "resultHtml"":""")(1)
                    d3 = Split(d3, """")(0)
                    ls = d3.Split(New String() {"tr"">"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    ls.RemoveAt(0)
                    ls.RemoveAt(0)
                    ls.RemoveAt(0)
                    ReDim q3(ls.Count - 1)
                    For j = 0 To ls.Count - 1
                        ' A piece marked npm-bet-red ends the table: ReDim Preserve keeps rows 0
                        ' to j - 1 and the loop stops. If the marker is in the first piece, q3
                        ' ends up empty.
                        If ls(j).Contains("npm-bet-red") Then
                            ReDim Preserve q3(j - 1) : Exit For
                        End If
                        q3(j) = New String(2) {}
                        ser = ls(j).Split(New String() {"td"">", "", "", "", ""}, StringSplitOptions.RemoveEmptyEntries)

                        If 彩票类型 = "number" Then
                        ElseIf 彩票类型 = "detail" Then
                            ' The issue is normalised by 期号转标准 with a fixed "2013" argument. When
                            ' cell 3 carries pks-bg, the time is d2 plus cell 2 and the numbers
                            ' come from cell 3; otherwise the time is empty and the numbers come
                            ' from cell 2. Numbers are joined with spaces.
                            q3(j)(0) = 期号转标准("2013", ser(1))
                            If ser(3).Contains("pks-bg") Then
                                q3(j)(2) = d2 & " " & ser(2)
                                tpa = ser(3).Split(New String() {">", "<"}, StringSplitOptions.RemoveEmptyEntries) : tpa = FilterNumericItems(tpa)
                                q3(j)(1) = Join(tpa, " ")
                            Else
                                q3(j)(2) = ""
                                tpa = ser(2).Split(New String() {">", "<"}, StringSplitOptions.RemoveEmptyEntries) : tpa = FilterNumericItems(tpa)
                                q3(j)(1) = Join(tpa, " ")
                            End If
                        End If
                    Next

                    ' The first reversal makes q3(0) the last parsed row, so page 1 times the next
                    ' update from that row. An empty or missing time there makes Parse throw and
                    ' empties the page. The second reversal restores source order, so this route
                    ' returns rows in page order.
                    Array.Reverse(q3)

                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(q3(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(q3(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(q3(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(q3(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(q3(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = DateTime.Parse(q3(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    Array.Reverse(q3)

                    Return q3

                Catch ex As Exception
                    ReDim q3(-1)
                    Return q3
                End Try

            ElseIf 线路 = 6 Then
                ' Route 6 downloads one fixed bulletin page whose address does not depend on 页号,
                ' and reads its entries as quoted fragments.
                Dim 彩票类型, d3 As String, ls As New List(Of String)
                彩票类型 = "" : d3 = ""
                Dim d2(2), di As String, li As New List(Of String())

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"

                PageEncoding = Encoding.UTF8
                Dim z As New 返回网页源码
                d3 = z.DownloadPage("http://www.bwlc.net/bulletin/prevtrax.html?lotteryType=", Encoding.UTF8)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The first two and last three characters wrap the list and are trimmed;
                    ' splitting on ), " gives one entry per draw.
                    d3 = d3.Remove(0, 2)
                    d3 = d3.Remove(d3.Length - 3, 3)
                    ls = Split(d3, """), """).ToList
                    For j = 0 To ls.Count - 1
                        di = ls(j)
                        ReDim d2(2)
                        ' The issue is the entry's first six characters, the numbers are the text
                        ' between the first > and the next <, and the time is the text after the
                        ' first space up to the next space. ReDim gives each entry a new array,
                        ' and Clone adds a copy.
                        d2(0) = di.Substring(0, 6)
                        d2(1) = Split(di, ">")(1) : d2(1) = Split(d2(1), "<")(0)
                        d2(2) = Split(di, " ")(1)
                        li.Add(d2.Clone)
                    Next

                    For j = li.Count - 1 To 0 Step -1
                        If 彩票类型 = "number" Then
                        ElseIf 彩票类型 = "detail" Then
                            ' Detail numbers have their </br> breaks turned into spaces; number
                            ' type keeps the text as read.
                            li(j)(1) = li(j)(1).Replace("</br>", " ")
                        End If
                    Next

                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            ' The time here is a bare time of day, so Parse gives today's date and
                            ' 更新时间点 lands on today plus the interval.
                            If DateTime.Parse(li(0)(2)) > DateTime.Parse("1:20") And DateTime.Parse(li(0)(2)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    li.Reverse()
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 7 OrElse 线路 = 14 OrElse 线路 = 15 OrElse 线路 = 16 OrElse 线路 = 17 Then
                ' Routes 7 and 14 to 17 share one parser, and l7 maps the route to its chart
                ' suffix: 线路 = 15 gives index 2 and chm4. k is the day 页号 - 1 back, formatted dd
                ' MMMM yyyy with the current culture's month name.
                Dim 彩票类型, d3, di As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                彩票类型 = "" : d3 = ""
                Dim d2(2), Rc() As String, li As New List(Of String())
                Dim l7c() As String = {"chm2", "chm3", "chm4", "chm5", "chm6"}
                Dim l7int() As Integer = {7, 14, 15, 16, 17}
                Dim l7 As Integer = Array.IndexOf(l7int, 线路)

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                Dim k = Format(Now.AddDays(1 - 页号), "dd MMMM yyyy")
                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route7Names, 彩票名称)
                ' The chart address depends on the name: names containing 分 are checked first,
                ' then 秒, then one exact name, then a fourth substring. The query address is the
                ' same for all four. Because of this order, a name containing 分 always takes the
                ' first form.
                If 彩票名称.Contains("分") Then
                    结果网址 = New Uri("http://www.bwlc.net/trend/afun-" & l7c(l7) & ".html")
                    当前网址 = New Uri("http://www.bwlc.net/trend/queryByPage/" & k & ".html?lotteryType=" & Route7Codes(i))
                ElseIf 彩票名称.Contains("秒") Then
                    结果网址 = New Uri("http://www.bwlc.net/trend/fun2-" & l7c(l7) & ".html")
                    当前网址 = New Uri("http://www.bwlc.net/trend/queryByPage/" & k & ".html?lotteryType=" & Route7Codes(i))
                ElseIf 彩票名称 = "三公普计" Then
                    结果网址 = New Uri("http://www.bwlc.net/trend/fun4-" & l7c(l7) & ".html")
                    当前网址 = New Uri("http://www.bwlc.net/trend/queryByPage/" & k & ".html?lotteryType=" & Route7Codes(i))
                ElseIf 彩票名称.Contains("腾讯分分：") Then
                    结果网址 = New Uri("http://www.bwlc.net/trend/tx-" & l7c(l7) & ".html")
                    当前网址 = New Uri("http://www.bwlc.net/trend/queryByPage/" & k & ".html?lotteryType=" & Route7Codes(i))
                End If
                ' CookieHeader is cleared before each request in this route, so this request
                ' starts from an empty shared cookie string.
                CookieHeader = ""
                d3 = FetchPageWithCookies(结果网址, CookieHeader, 当前网址)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' Each piece before a </tbody> is one record. The issue is the text after
                    ' null("> up to the colon, the numbers are the text after data-chm="> up to
                    ' </td>, and the time is the text after the first > up to </footer>. With no
                    ' per-row Try, a piece missing a marker throws and empties the page. A record
                    ' with empty numbers is skipped.
                    ls = Split(d3, "</tbody>").ToList
                    For j = 0 To ls.Count - 1
                        di = ls(j)
                        d2(0) = Split(Split(di, "null("">")(1), ":")(0)
                        d2(1) = Split(Split(di, "data-chm="">")(1), "</td>")(0)
                        If d2(1) = "" Then Continue For
                        d2(2) = Split(Split(di, ">")(1), "</footer>")(0)
                        ' d2 is reused for every record, so the clone is what keeps the rows
                        ' independent.
                        li.Add(d2.Clone)
                    Next
                    For j = 0 To li.Count - 1
                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "爱分彩", "腾讯分分彩"
                                    li(j)(0) = li(j)(0).Insert(8, "-")
                                Case "三公普计"
                                    ' This name gets a 0 after the eighth character, so
                                    ' 20240101001 becomes 202401010001.
                                    li(j)(0) = li(j)(0).Insert(8, "0")
                            End Select
                            li(j)(1) = li(j)(1).Replace(",", "")
                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "法国秒秒彩"
                                    ' k begins with the two-digit day of the requested date; that
                                    ' day is prefixed to the issue, which gets its separator after
                                    ' the sixth character.
                                    li(j)(0) = k.Substring(0, 2) & li(j)(0).Insert(6, "")
                                Case "澳洲幸运5", "疯狂赛车", "", ""
                                    li(j)(0) = li(j)(0).Insert(8, "/")
                                Case ""
                                    li(j)(0) = li(j)(0).Insert(8, "")
                            End Select
                            ' Detail numbers are padded to two digits and joined with spaces, so
                            ' 3,10,7 becomes 03 10 07. A non-numeric item makes CInt throw and
                            ' empties the page.
                            Rc = li(j)(1).Split(","c)
                            For asi = 0 To Rc.Length - 1
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li(j)(1) = Join(Rc, " ")
                        End If

                        If li(j)(1) = "" Then li.RemoveAt(j)
                    Next

                    ' Uses the same timing rule as route 0, except that the 30-minute name gets 5
                    ' minutes here.
                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(li(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(li(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                        Else
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    li.Reverse()
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 8 Then
                ' Route 8 reads a dated result page built from k (dd-MMM-yyyy, 页号 - 1 days back)
                ' and Route8Codes, and produces two-element {issue, numbers} rows.
                Dim 彩票类型, d3 As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                Dim ls2 As New List(Of String())
                彩票类型 = "" : d3 = ""
                Dim d2(2), su() As String, li As New List(Of String())
                Dim Rc() As String

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                Dim k = Format(Now.AddDays(1 - 页号), "dd-MMM-yyyy")
                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route8Names, 彩票名称)
                当前网址 = New Uri("http://www.winokbank.com/en/result/" & k & "/" & Route8Codes(i))
                结果网址 = 当前网址

                Dim z As New 返回网页源码
                d3 = z.DownloadPage(当前网址.ToString, Encoding.UTF8)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ReDim d2(1)
                    ' Each piece split on the block marker is split again on <li>, and its first
                    ' two pieces become the issue and the numbers. The text before the first
                    ' marker is a piece too. A piece with no <li> has no index 1 and empties the
                    ' page.
                    ls = d3.Split(New String() {"<div class="" coins-crypto-block first"">"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For j = 0 To ls.Count - 1
                        su = ls(j).Split(New String() {"<li>"}, StringSplitOptions.RemoveEmptyEntries)
                        ls2.Add({su(0), su(1)})
                    Next
                    For j = 0 To ls2.Count - 1
                        d2(0) = ls2(j)(0)
                        d2(1) = ls2(j)(1)
                        li.Add(d2.Clone)
                    Next

                    ' Walks backwards so the RemoveAt at the end of the body cannot skip a row.
                    For j = li.Count - 1 To 0 Step -1

                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "", "", ""
                                    li(j)(0) = li(j)(0).Insert(8, "")
                                Case "", ""
                                    li(j)(0) = li(j)(0).Insert(8, "")
                            End Select
                            li(j)(1) = li(j)(1).Replace(",", "")
                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "法国幸运飞艇", "法国极速赛车", ""
                                    ' The listed detail names get the first two characters of k,
                                    ' the day, before the issue and "/" after its sixth character;
                                    ' the other matched name gets "/" after the eighth.
                                    li(j)(0) = k.Substring(0, 2) & li(j)(0).Insert(6, "/")
                                Case "香港六合彩"
                                    li(j)(0) = li(j)(0).Insert(8, "/")
                            End Select

                            Rc = li(j)(1).Split(","c)
                            For asi = 0 To Rc.Length - 1
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li(j)(1) = Join(Rc, " ")
                        End If

                        If li(j)(1) = "" Then li.RemoveAt(j)
                    Next

                    更新时间点 = 返回理论开奖时间(求下期期号(li(li.Count - 1)(0)))
                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    ' No reversal here, so rows return in page order. 更新时间点 was just set on every
                    ' page, not only page 1, from 返回理论开奖时间 applied to 求下期期号 of the last row's
                    ' issue. An empty list throws at that step and the Catch returns an empty
                    ' array.
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 9 Then
                ' Route 9 reads a dated page through 返回网页源码2, with k in yyyy/MM/dd form 页号 - 1
                ' days back, and builds two-element rows.
                Dim 彩票类型, d3 As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                彩票类型 = "" : d3 = ""
                Dim d2(2), Rc() As String, li As New List(Of String())

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                Dim k = Format(Now.AddDays(1 - 页号), "yyyy/MM/dd")
                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route9Names, 彩票名称)

                当前网址 = New Uri("http://www.teda.cc/kaijiang/?date=" & k & "&game=" & Route9Codes(i))
                结果网址 = 当前网址
                d3 = 返回网页源码2(当前网址.ToString)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ReDim d2(1)
                    ' The reply is split into lines, the last line is dropped, and the rest are
                    ' joined with no separator, then split on tabs. Only pieces containing three
                    ' spaces are kept as records.
                    ls = Split(d3, vbLf).ToList
                    ls.RemoveAt(ls.Count - 1)
                    d3 = Join(ls.ToArray(), "")
                    ls = d3.Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For j = ls.Count - 1 To 0 Step -1
                        If Not ls(j).Contains("   ") Then ls.RemoveAt(j)
                    Next

                    For j = 0 To ls.Count - 1
                        ' The issue is the text after the first space up to a tab, and the numbers
                        ' are the text after the three-space gap up to a tab. Records with empty
                        ' numbers are skipped.
                        d2(0) = Split(Split(ls(j), " ")(1), vbTab)(0)
                        d2(1) = Split(Split(ls(j), "   ")(1), vbTab)(0)
                        If d2(1) = "" Then Continue For
                        li.Add(d2.Clone)
                    Next

                    For j = li.Count - 1 To 0 Step -1

                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "欢乐生肖"
                                    li(j)(0) = li(j)(0).Insert(8, "/")
                                Case "六合彩", "分分三D", "利方彩票1000"
                                    ' These names get 0 after the eighth character, so 20240101001
                                    ' becomes 202401010001, while the first name gets "/".
                                    li(j)(0) = li(j)(0).Insert(8, "0")
                            End Select
                            li(j)(1) = li(j)(1).Replace(",", "")

                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "", "", "", ""
                                    li(j)(0) = li(j)(0).Insert(8, "")
                            End Select
                            Rc = li(j)(1).Split(","c)
                            For asi = 0 To Rc.Length - 1
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li(j)(1) = Join(Rc, " ")
                        End If

                        If li(j)(1) = "" Then li.RemoveAt(j)
                    Next

                    ' Only page 1 sets 更新时间点, from the issue after the last row as given by 求下期期号,
                    ' passed to 返回理论开奖时间.
                    If 页号 = 1 Then
                        更新时间点 = 返回理论开奖时间(求下期期号(li(li.Count - 1)(0)))
                    End If
                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 10 Then
                ' Route 10 asks for results from Route10StartDates(k) up to the date 页号 - 1 days
                ' back in MM/dd/yyyy form, so every page starts at the same fixed start date.
                Dim 彩票类型, s As String
                彩票类型 = "" : s = ""
                Dim ls As New List(Of String)
                Dim li As New List(Of String())
                Dim l2(2), Rc() As String
                Dim k As Integer

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"

                PageEncoding = Encoding.UTF8
                k = Array.IndexOf(Route10Names, 彩票名称)

                Dim k2 = Format(Now.AddDays(1 - 页号), "MM/dd/yyyy")
                Dim z1 As New 返回网页源码
                s = z1.DownloadPage("http://www.hkjc.com/chinese/marksix/last_result.asp?start_date=" & Route10StartDates(k) & "&end_date=" & k2, Encoding.UTF8)

                If s = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The table follows the first kj_bg.gif marker and ends at </table>, and each
                    ' </tr> piece is one draw.
                    s = Split(Split(s, "kj_bg.gif")(1), "</table>")(0)
                    ls = s.Split(New String() {"</tr>"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For i = 0 To ls.Count - 1
                        k2 = ls(i)
                        ReDim l2(2)
                        ' k2, which held the end date, is reused for the row text. The issue is
                        ' the text between the first 第 and the next 期.
                        l2(0) = k2.Split("第"c)(1).Split("期"c)(0)
                        Rc = k2.Split({"</td>", ""}, StringSplitOptions.RemoveEmptyEntries) : Rc = FilterNumericItems(Rc)
                        ' The filtered numbers are cut to the first 10 for 十分六合彩 and the first 5
                        ' for every other name, then joined with spaces.
                        If 彩票名称 = "十分六合彩" Then
                            Rc = Rc.Take(10).ToArray
                        Else
                            Rc = Rc.Take(5).ToArray
                        End If
                        l2(1) = Join(Rc, " ")
                        ' The time is the text between the first > and the first </font>.
                        l2(2) = Split(k2, "</font>")(0).Split(">"c)(1)
                        li.Add(l2.Clone)
                    Next
                    For i = li.Count - 1 To 0 Step -1
                        If 彩票类型 = "number" Then

                        ElseIf 彩票类型 = "detail" Then
                            ' Detail names have </br> turned into spaces; number names keep the
                            ' joined text.
                            li(i)(1) = li(i)(1).Replace("</br>", " ")
                        End If
                    Next

                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(li(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(li(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(30)
                        Else
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    ' Reversal puts the page's first row last.
                    li.Reverse()
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 11 Then
                ' Route 11 fetches a per-day page built from Route11Codes and k, the day 页号 - 1
                ' back in dd-MM-yyyy form.
                Dim 彩票类型, d3 As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                彩票类型 = "" : d3 = ""
                Dim d2(2), su(), Rc() As String, li As New List(Of String())

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"

                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route11Names, 彩票名称)
                Dim k = Format(Now.AddDays(1 - 页号), "dd-MM-yyyy")
                结果网址 = New Uri("http://www.btc337.net/index.php?m=home&c=SE&a=index&classid=" & Route11Codes(i) & "&flags=0")
                当前网址 = New Uri("http://www.btc337.net/index.php?m=home&c=SE&a=index&classid=" & Route11Codes(i) & "&time=" & k)
                d3 = FetchPageWithCookies(结果网址, CookieHeader, 当前网址)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The draw list lies between the mbm and list_cont divs. Each line-row piece
                    ' after the first is a draw, parsed in its own Try so that a malformed row is
                    ' skipped.
                    d3 = Split(d3, "<div class=""mbm"">")(1)
                    d3 = Split(d3, "<div class=""list_cont"">")(0)
                    ls = d3.Split(New String() {"<tr class=""line"">"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    ls.RemoveAt(0)
                    For j = 0 To ls.Count - 1
                        Try
                            ' k, which held the date, is reused for the row text.
                            k = ls(j)
                            ReDim d2(2)
                            ' The issue is the first <td> cell with its span and sup tags removed
                            ' and the remaining pieces joined.
                            d2(0) = Join(Split(Split(k, "<td>")(1), "</td>")(0).Split({"<span>", "</span>", "<sup>", "</sup>"}, StringSplitOptions.RemoveEmptyEntries), "")
                            If 彩票名称 = "利方彩票1000" Then
                                ' Numbers come from the row's script, split on document and
                                ' filtered. 利方彩票1000 keeps the first 10 and other names the first
                                ' 5.
                                su = Split(k, "<script>")(1).Split({"document", ""}, StringSplitOptions.RemoveEmptyEntries) : su = FilterNumericItems(su)
                                su = su.Take(10).ToArray
                                d2(1) = Join(su, " ")
                            Else
                                su = Split(k, "<script>")(1).Split({"document", ""}, StringSplitOptions.RemoveEmptyEntries) : su = FilterNumericItems(su)
                                su = su.Take(5).ToArray
                                d2(1) = Join(su, " ")
                            End If

                            d2(2) = Split(Split(k, "<td ><span>")(1), "</span>")(0)

                            If 彩票名称 = "利方彩票1000" Then
                                ' Both branches prefix the current four-digit year to the time
                                ' text.
                                d2(2) = Format(Now, "yyyy") & d2(2)
                            Else
                                d2(2) = Format(Now, "yyyy") & d2(2)
                            End If
                            li.Add(d2.Clone)
                        Catch ex As Exception
                        End Try

                    Next

                    For j = li.Count - 1 To 0 Step -1

                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "利方彩票1000", ""
                                    ' The listed number names get "-" after the ninth character,
                                    ' and every number row loses its spaces. Detail names other
                                    ' than 利方彩票1000 get "/" after the ninth character.
                                    li(j)(0) = li(j)(0).Insert(9, "-")
                            End Select
                            li(j)(1) = li(j)(1).Replace(" ", "")
                        ElseIf 彩票类型 = "detail" Then
                            If 彩票名称 <> "利方彩票1000" Then
                                li(j)(0) = li(j)(0).Insert(9, "/")
                            End If
                            Rc = li(j)(1).Split(" "c)
                            For asi = 0 To Rc.Length - 1
                                ' Detail numbers are padded to two digits and joined with spaces,
                                ' so 3 becomes 03. A non-numeric item throws and empties the page.
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li(j)(1) = Join(Rc, " ")
                            li(j)(1) = li(j)(1).Replace("10", "0")
                        End If

                    Next

                    ' Uses the same timing rule as route 0, with one extra name set to 5 minutes.
                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(li(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(li(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(30)
                        ElseIf 彩票名称 = "北京赛车(PK10)" Then
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                        Else
                            更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(10)
                        End If
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    li.Reverse()
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 12 Then
                ' Route 12 pages through an API by 页号, so page n is the source's n-th page rather
                ' than a date.
                Dim 彩票类型, d3 As String, ls As New List(Of String)
                Dim 当前网址, 结果网址 As Uri
                彩票类型 = "" : d3 = ""
                Dim d2(2), Rc() As String, li As New List(Of String())

                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"

                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route12Names, 彩票名称)

                结果网址 = New Uri("http://www.czwtv.com/api/details?type=" & Route12Codes(i) & "&p=" & 页号)
                当前网址 = 结果网址
                Dim z As New 返回网页源码
                d3 = z.DownloadPage(结果网址.ToString, Encoding.UTF8)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ' The list lies between detail_result_container and the next </ul>, and each
                    ' s-open item after the first split piece is a draw.
                    d3 = Split(d3, "detail_result_container")(1)
                    d3 = Split(d3, "</ul>")(0)
                    ls = Split(d3, "<li class=""container s-open"">").ToList
                    ls.RemoveAt(0)
                    ReDim d2(2)
                    For i = 0 To ls.Count - 1
                        ' The issue follows detail_c_date">. The numbers are the second data-code
                        ' value in the item, and the first tested name also appends the third
                        ' value after a comma. The time is the text after the item's last < up to
                        ' the following >.
                        d2(0) = Split(Split(ls(i), "detail_c_date"">")(1), "<")(0)
                        d2(1) = Split(Split(ls(i), "detail_result_p"" data-code=""")(2), """ data-uid")(0)
                        If d2(1) = "" Then Continue For
                        If 彩票名称 = "北京PK10" Then
                            d2(1) = d2(1) & "," & Split(Split(ls(i), "detail_result_p"" data-code=""")(3), """ data-uid")(0)
                        End If
                        d2(2) = Split(Split(ls(i), "<").Last, ">")(0)
                        li.Add(d2.Clone)
                    Next
                    For i = li.Count - 1 To 0 Step -1
                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "北京PK10"
                                    li(i)(0) = li(i)(0).Insert(8, "")
                                Case "重庆时时彩", "", ""
                                    li(i)(0) = li(i)(0).Insert(8, "")
                            End Select
                            li(i)(1) = li(i)(1).Replace(",", "")
                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "香港六合彩", "", "", ""
                                    li(i)(0) = li(i)(0).Insert(8, "/")
                            End Select

                            ' Detail numbers are padded to two digits and joined with spaces; a
                            ' non-numeric item throws and empties the page.
                            Rc = li(i)(1).Split(","c)
                            For asi = 0 To Rc.Length - 1
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li(i)(1) = Join(Rc, " ")
                        End If
                        If li(i)(1) = "" Then li.RemoveAt(i)
                    Next

                    ' Page 1 adds 5 minutes to the first row's time for every name.
                    If 页号 = 1 Then
                        更新时间点 = DateTime.Parse(li(0)(2)).AddMinutes(5)
                    End If

                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    li.Reverse()
                    Return li.ToArray

                Catch ex As Exception
                    li.Clear()
                    Return li.ToArray
                End Try

            ElseIf 线路 = 13 Then
                ' Route 13 reads a tab-separated text file named from Route13Codes and the date k
                ' (yyyyMMdd, 页号 - 1 days back); each line gives the issue, numbers and time.
                Dim 彩票类型, d3, v As String, ls As New List(Of String)
                Dim 结果网址 As Uri : 彩票类型 = "" : d3 = ""
                Dim d2(2), su(), Rc() As String, li As New List(Of String()), li2 As New List(Of String())
                If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then 彩票类型 = "number" Else 彩票类型 = "detail"
                Dim k = Format(Now.AddDays(1 - 页号), "yyyyMMdd")
                PageEncoding = Encoding.UTF8
                Dim i As Integer = Array.IndexOf(Route13Names, 彩票名称)
                结果网址 = New Uri("http://api.php.stark.air909.com/jsonData/data-" & Route13Codes(i) & k & ".json?r=")

                Dim z As New 返回网页源码
                d3 = z.DownloadPage(结果网址.ToString, Encoding.UTF8)

                If d3 = "" And Not stopxc Then
                    失败次数 += 1
                    If 失败次数 <= 1 Then Continue Do
                End If

                Try
                    ls = d3.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList
                    For j = 0 To ls.Count - 1
                        su = ls(j).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                        ' A line with fewer than three tab-separated fields throws and empties the
                        ' page.
                        li.Add({su(0), su(1), su(2)})
                    Next
                    ' Walks li backwards, so li2 holds the lines in reverse file order and skips
                    ' lines with empty numbers; d2 is reused and cloned for each row.
                    For j = li.Count - 1 To 0 Step -1
                        d2(0) = li(j)(0)
                        v = li(j)(1)
                        If v = "" Then d2(1) = "" : Continue For
                        d2(1) = v : v = li(j)(2) : d2(2) = v : li2.Add(d2.Clone)
                    Next
                    For j = 0 To li2.Count - 1
                        If 彩票类型 = "number" Then
                            Select Case 彩票名称
                                Case "幸运飞艇", "极速赛车", ""
                                    li2(j)(0) = li2(j)(0).Insert(8, "-")
                                Case "", ""
                                    li2(j)(0) = li2(j)(0).Insert(8, "")
                            End Select
                            li2(j)(1) = li2(j)(1).Replace(",", "")
                        ElseIf 彩票类型 = "detail" Then
                            Select Case 彩票名称
                                Case "欢乐生肖", "六合彩", "十分六合彩"
                                    ' k starts with the first two year digits, so for k = 20240305
                                    ' an issue 240305001 becomes 20240305/001.
                                    li2(j)(0) = k.Substring(0, 2) & li2(j)(0).Insert(6, "/")
                                Case "香港六合彩", "重庆幸运农场", "天津幸运农场"
                                    ' These names get 0 after the eighth character, so 20240101001
                                    ' becomes 202401010001.
                                    li2(j)(0) = li2(j)(0).Insert(8, "0")
                            End Select
                            Rc = li2(j)(1).Split(","c)
                            For asi = 0 To Rc.Length - 1
                                Rc(asi) = Format(CInt(Rc(asi)), "00")
                            Next
                            li2(j)(1) = Join(Rc, " ")
                        End If
                        If li2(j)(1) = "" Then li2.RemoveAt(j)
                    Next

                    ' li2(0) is the last line of the file because li2 was filled backwards. The
                    ' name that gets 30 minutes in route 0 gets 5 minutes here.
                    If 页号 = 1 Then
                        If 彩票名称 = "北京PK10" Then
                            If DateTime.Parse(li2(0)(2).Split(" "c)(1)) > DateTime.Parse("1:20") And DateTime.Parse(li2(0)(2).Split(" "c)(1)) < DateTime.Parse("9:20") Then
                                更新时间点 = DateTime.Parse(li2(0)(2)).AddMinutes(10)
                            Else
                                更新时间点 = DateTime.Parse(li2(0)(2)).AddMinutes(5)
                            End If
                        ElseIf 彩票名称 = "重庆时时彩" Then
                            更新时间点 = DateTime.Parse(li2(0)(2)).AddMinutes(5)
                        Else
                            更新时间点 = DateTime.Parse(li2(0)(2)).AddMinutes(10)
                        End If
                    End If
                    StatusLabel.Text = 彩票名称 & "提取第" & 线路 & "站点第" & 页号 & "页完毕"
                    Application.DoEvents()

                    ' Reversing li2 restores file order.
                    li2.Reverse()
                    Return li2.ToArray

                Catch ex As Exception
                    li2.Clear()
                    Return li2.ToArray
                End Try

            Else
                ' Any other route value returns Nothing at once, which callers can tell apart from
                ' an empty array.
                Return Nothing
            End If

        Loop

    End Function

End Class
