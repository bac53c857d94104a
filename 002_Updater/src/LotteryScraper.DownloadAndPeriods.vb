' Builds lists of draw rows for the lottery named by 彩票名称, and steps issue numbers forward and
' back. 手动下载数据 returns 返回低频彩票数据 as is for low-frequency lotteries. For the others it joins a bulk
' file download with paged fetches from 获取缺少数据, then trims the rows to a number of issues or days.
' Rows are string arrays whose first field is the issue number, kept oldest first. The issue
' helpers find 彩票名称 in 全部彩票名称 and use that index into 高频属性, 数字型属性 and 一天或年销售期数, so these arrays
' must line up by position.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Partial Public Class LotteryScraper
    ''' <summary>
    ''' 方式 is "全部", "多期" or "多天". 期数 and 天数 set how much to fetch and how much to keep. The result
    ''' is empty when the user cancels or nothing could be fetched.
    ''' </summary>
    Public Function 手动下载数据(ByVal 方式 As String, ByVal 期数 As Integer,
                      ByVal 天数 As Integer) As List(Of String())
        Dim i As Integer
        Dim dayChanges As Integer
        Dim k As Integer
        Dim s() As String = {}
        Dim lineList As New List(Of String())
        Dim missingList As New List(Of String())
        ' The lottery's index in 全部彩票名称 selects its flag in 高频属性. Only high-frequency lotteries go
        ' through the download and trim steps below.
        If 高频属性(Array.IndexOf(全部彩票名称, 彩票名称)) = False Then
            lineList = 返回低频彩票数据()
        Else
            ' Large requests for QXC, QLC or SSQ fetch one whole file instead of paging. For
            ' example, 期数 1500 qualifies, as does 天数 25.
            If (方式 = "多期" Or 期数 > 1200 Or 天数 > 20) And
                    (彩票名称 = "QXC" Or 彩票名称 = "QLC" Or 彩票名称 = "SSQ") Then
                If MsgBox("此彩票该方式下载较慢,请耐心等待。" & vbCrLf & _
                    "可点击退出按钮,在次日再选择全部下载。", _
                    vbOKCancel) = vbCancel Then
                    Return lineList
                End If
                Try
                    Me.StatusLabel.Text = 彩票名称 & "已下载"
                    Application.DoEvents()
                    If 彩票名称 = "SSQ" Then
                        ' The arguments are an empty user name and password, no progress UI, a
                        ' 30000 ms timeout and overwrite.
                        My.Computer.Network.DownloadFile("http://www.17500.cn/phone/api9.php", _
                                                         My.Application.Info.DirectoryPath & "\" & 彩票名称 & ".rar", _
                                                         "", "", False, 30000, True)
                    Else
                        My.Computer.Network.DownloadFile("http://www.17500.cn/getData/" & 彩票名称 & ".TXT", _
                                         My.Application.Info.DirectoryPath & "\" & 彩票名称 & ".txt", _
                                         "", "", False, 30000, True)
                    End If
                    ' SSQ is saved with a .rar extension and the others straight to .txt.
                    ' uncompress runs in both cases before the .txt is read.
                    Me.StatusLabel.Text = 彩票名称 & "正在解压"
                    Application.DoEvents()
                    uncompress()
                    Me.StatusLabel.Text = 彩票名称 & "正在读取分析数据"
                    Application.DoEvents()
                    If 彩票名称 = "SSQ" Then
                        ' A double space is collapsed to one, the text is split on CRLF with empty
                        ' lines dropped, and each line is later split on tabs.
                        s = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & _
                                                               "\" & 彩票名称 & ".txt").Replace("  ", " ").Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Else
                        s = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & _
                                                        "\" & 彩票名称 & ".txt").Replace("  ", " ").Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    End If
                    lineList.Clear()
                    ' Filling from the last line to the first reverses the file's order. The
                    ' file's first line therefore ends up last, as the row from which paging
                    ' resumes.
                    For i = s.Length - 1 To 0 Step -1
                        lineList.Add(s(i).Split(vbTab))
                    Next
                    ' The last held issue is passed with 保留起始期 False, so only issues newer than it
                    ' come back and are appended.
                    missingList = 获取缺少数据(lineList(lineList.Count - 1)(0), 0, False)
                Catch ex As Exception
                    Me.StatusLabel.Text = 彩票名称 & "已下载失败，请稍候重试！"
                    Application.DoEvents()
                    ' On any failure the file rows are discarded and only page 1 of the paged
                    ' source is used.
                    missingList = 获取缺少数据("", 0, False)
                    lineList.Clear()
                End Try
            Else
                If 彩票名称 = "HETC" OrElse 彩票名称 = "HET3" Then
                    missingList = 获取缺少数据("", 期数, False)
                    lineList.Clear()
                ElseIf 方式 = "全部" Then
                    ' A date-time start makes 获取缺少数据 page back until it reaches midnight plus one
                    ' second, 天数 days before now.
                    missingList = 获取缺少数据(Format(Now.AddDays(-天数), "yyyy/MM/dd") & " 00:00:01", 0, False)
                    lineList.Clear()
                ElseIf 方式 = "多期" Then
                    missingList = 获取缺少数据("", 期数, False)
                    lineList.Clear()
                Else
                    ' "多天" and any other mode fetch the last 10 days; "多天" is then cut to 天数 days
                    ' below.
                    missingList = 获取缺少数据(Format(Now.AddDays(-10), "yyyy/MM/dd") & " 00:00:01", 0, False)
                    lineList.Clear()
                End If
            End If
            For i = 0 To missingList.Count - 1
                lineList.Add(missingList(i))
            Next
            If lineList.Count > 0 Then
                Select Case 方式
                    Case "全部"
                        Return lineList
                    Case "多期"
                        ' This keeps only the newest 期数 rows. With 50 rows and 期数 30, indices 19
                        ' down to 0 are removed and 30 rows remain. If 期数 is at least the count,
                        ' the loop does not run.
                        For i = lineList.Count - 期数 - 1 To 0 Step -1
                            lineList.RemoveAt(i)
                        Next
                    Case "多天"
                        Dim 标记 As String
                        标记 = (lineList(lineList.Count - 1)(0).Split("-")(0))
                        dayChanges = 0
                        ' Walking from the newest row, each key change counts one day. At the
                        ' 天数-th change, that row and every older one are removed. With keys
                        ' A,A,B,B,C and 天数 2, rows 0 and 1 go, leaving B,B,C. With 天数 0, the list
                        ' is emptied at the newest row.
                        For i = lineList.Count - 1 To 0 Step -1
                            If lineList(i)(0).Split("-")(0) <> 标记 Then
                                dayChanges += 1
                                标记 = (lineList(i)(0).Split("-")(0))
                            End If
                            If dayChanges = 天数 Then
                                For k = i To 0 Step -1
                                    lineList.RemoveAt(k)
                                Next
                                Exit For
                            End If
                        Next
                End Select
            End If
        End If
        If lineList.Count = 0 Then Me.StatusLabel.Text = 彩票名称 & "已下载失败，请稍候重试！"
        Application.DoEvents()

        Return lineList
    End Function
    ''' <summary>
    ''' Walks pages 1, 2, … of 获取某页数据, each older page's rows going in front, so the result
    ''' stays oldest first. It stops at an empty page; with 期数 above 0 once it holds that many
    ''' rows; with a date-time 起始 once a page reaches back to it; with an issue 起始 once that
    ''' issue is held, which is dropped unless 保留起始期. With neither, only page 1 is read.
    ''' </summary>
    Public Function 获取缺少数据(ByVal 起始 As String, ByVal 期数 As Integer, ByVal 保留起始期 As Boolean) As List(Of String())
        Dim 结果 As New List(Of String())
        Dim 页 As String()()
        Dim 页号 As Integer = 1
        ' A non-empty 起始 that parses as a date means stop by time; otherwise it is matched as an
        ' issue number. 起始时间 only matters when 按时间 is true.
        Dim 按时间 As Boolean = 起始 <> "" AndAlso IsDate(起始)
        Dim 起始时间 As Date = If(按时间, CDate(起始), Nothing)
        Do
            页 = 获取某页数据(页号)
            If 页 Is Nothing OrElse 页.Length = 0 Then Exit Do
            ' Between 1:20 and 9:20 route 0 fetches page 1 as page 2, so rows already held are skipped.
            结果.InsertRange(0, 页.Where(Function(行) Not 结果.Exists(Function(r) r(0) = 行(0))).ToList)
            If 按时间 Then
                ' The third field of the page's first row is read as the draw time. Rows older
                ' than the start are cut, but rows at the start itself are kept.
                If CDate(页(0)(2)) <= 起始时间 Then
                    结果.RemoveAll(Function(r) CDate(r(2)) < 起始时间)
                    Exit Do
                End If
            ElseIf 起始 <> "" Then
                Dim k As Integer = 结果.FindIndex(Function(r) r(0) = 起始)
                If k >= 0 Then
                    结果.RemoveRange(0, If(保留起始期, k, k + 1))
                    Exit Do
                End If
            End If
            ' A whole page is added before this check, so the result can hold more than 期数 rows;
            ' 手动下载数据 trims it afterwards.
            If 期数 > 0 AndAlso 结果.Count >= 期数 Then Exit Do
            If 起始 = "" AndAlso 期数 <= 0 Then Exit Do
            页号 += 1
        Loop
        Return 结果
    End Function
    Public Function PK10期号转标准(期号 As String, ByVal 开奖时间 As DateTime) As String
        '北京赛车(PK10)时间流逝
        Dim time1 As DateTime
        Dim k As Integer
        time1 = CDate(Format(开奖时间, "yyyy-MM-dd") + " 09:05:00")
        ' The draw index counts 5-minute slots from 09:05 of the draw's day. For example, 09:17
        ' gives 12 minutes, so Floor(2.4) + 1 = 3.
        k = Math.Floor((开奖时间 - time1).TotalMinutes / 5) + 1
        ' The three-digit slot index is written into the format pattern after yyyyMMdd.
        Return Format(开奖时间, "yyyyMMdd" & Format(k, "000"))
    End Function
    ''' <summary>
    ''' 期号样板 is a sample of the source's issue layout and selects how 非标准期号 is rebuilt. Unknown
    ''' samples give "".
    ''' </summary>
    Public Function 期号转标准(期号样板 As String, 非标准期号 As String) As String
        Dim k() As String
        Select Case 期号样板
            Case "20131102003"
                Return 非标准期号
            Case "13334-222"
                Return 非标准期号.Insert(8, "-")
            Case "123456"
                ' Two-digit years are completed with the first two digits of the current year.
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号
            Case "1234-567"
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号.Insert(6, "-")
            Case "gy2013091"
                Return Now.Year.ToString.Substring(0, 2) & 非标准期号.Insert(6, "_")
            Case "20131001-024", "20131005-001"
                k = Split(非标准期号, "-")
                ' The part after "-" is padded to three digits, so "-24" becomes "-024".
                Return k(0) & "-" & Format(CInt(k(1)), "000")
            Case "2013001"
                Return Now.Year.ToString & 非标准期号
            Case "2013-002"
                Return Now.Year.ToString & 非标准期号.Insert(4, "-")
            Case "2013-04-2069"
                k = Split(非标准期号, "-")
                Return Now.Year.ToString & k(0) & "-" & Format(CInt(k(1)), "000")
            Case "2013-11-06 001"
                ' Both day-based layouts take today's date as the day part. Under "13-11-05 001",
                ' input "5" becomes today's date followed by " 005".
                Return Format(Now, "yyyy-MM-dd") & " " & 非标准期号
            Case "13-11-05 001"
                Return Format(Now, "yyyy-MM-dd") & " " & Format(CInt(非标准期号), "000")
            Case Else
                Return ""
        End Select
    End Function

    Public Function 求下期期号(ByVal 最新期号 As String) As String
        Dim result, wstr() As String
        Dim nstr As DateTime
        If Array.IndexOf(全部彩票名称, 彩票名称) >= 0 AndAlso 高频属性(Array.IndexOf(全部彩票名称, 彩票名称)) = False Then
            ' Low-frequency issues are four characters of year followed by a three-digit sequence.
            ' Past the yearly count, the sequence rolls to 001 of the next year.
            wstr = New String(1) {最新期号.Substring(0, 4), 最新期号.Substring(4, 3)}
            If CInt(wstr(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                result = wstr(0) & Format((CInt(wstr(1)) + 1), "000")
            Else
                wstr(0) = Format(CInt(wstr(0)), "00")
                result = Format((CInt(wstr(0)) + 1), "00") & "001"
            End If
        ElseIf 最新期号.Contains("-") Then
            wstr = 最新期号.Split("-")
            If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                If (CInt(wstr(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称))) Then
                    result = wstr(0) & "-" & Format((CInt(wstr(1)) + 1), "000")
                Else
                    ' The day part is read as digits and formatted 0000-00-00 so it can be parsed
                    ' as a date. After the last draw of a day, the result is 001 on the next day.
                    wstr(0) = Format(CInt(wstr(0)), "0000-00-00")
                    nstr = DateTime.Parse(wstr(0))
                    result = Format(nstr.AddDays(1.0), "yyyyMMdd") & "-001"
                End If
            Else
                If (CInt(wstr(1)) + 1 <= 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称))) Then
                    result = wstr(0) & "-" & Format((CInt(wstr(1)) + 1), "000")
                Else
                    wstr(0) = Format(CInt(wstr(0)), "0000-00-00")
                    nstr = DateTime.Parse(wstr(0))
                    result = Format(nstr.AddDays(1.0), "yyyy-MM-dd") & "-001"
                End If
            End If

        Else
            ' Plain numbers keep their width, so "0099" becomes "0100". A number that needs more
            ' digits, such as "9999", grows to "10000".
            result = Format((CInt(最新期号) + 1), StrDup(最新期号.Length, "0"))
        End If

        Return result
    End Function
    Public Function 求下N期号(ByVal 最新期号 As String, N As Integer) As String
        ' N of 0 returns the input unchanged. Any other N steps once, then repeats for 2 to N, so
        ' a negative N still steps once.
        If N = 0 Then Return 最新期号
        Dim result As String = 求下期期号(最新期号)
        For index = 2 To N
            result = 求下期期号(result)
        Next

        Return result
    End Function
    Public Function 求上N期号(ByVal 最新期号 As String, N As Integer) As String
        ' This mirrors 求下N期号, stepping back through 求上期期号.
        If N = 0 Then Return 最新期号
        Dim result As String = 求上期期号(最新期号)
        For index = 2 To N
            result = 求上期期号(result)
        Next

        Return result
    End Function
    Public Function 求上期期号(ByVal 最新期号 As String) As String
        Dim result, wstr() As String
        Dim nstr As DateTime
        If Array.IndexOf(全部彩票名称, 彩票名称) >= 0 AndAlso 高频属性(Array.IndexOf(全部彩票名称, 彩票名称)) = False Then
            wstr = New String(1) {最新期号.Substring(0, 4), 最新期号.Substring(4, 3)}
            If CInt(wstr(1)) - 1 > 0 Then
                result = wstr(0) & Format((CInt(wstr(1)) - 1), "000")
            Else
                wstr(0) = Format(CInt(wstr(0)), "00")
                ' Below sequence 1, the previous year gets the yearly draw count appended as is,
                ' without padding.
                result = Format((CInt(wstr(0)) - 1), "00") & 一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称))
            End If
        ElseIf 最新期号.Contains("-") Then
            wstr = 最新期号.Split("-")
            If 数字型属性(Array.IndexOf(全部彩票名称, 彩票名称)) Then
                If CInt(wstr(1)) - 1 > 0 Then
                    result = wstr(0) & "-" & Format((CInt(wstr(1)) - 1), "000")
                Else
                    wstr(0) = Format(CInt(wstr(0)), "0000-00-00")
                    nstr = DateTime.Parse(wstr(0))
                    ' Before 001, the result is the previous day with that day's last index, the
                    ' per-day count padded to three digits.
                    result = Format(nstr.AddDays(-1.0), "yyyyMMdd") & "-" & Format(一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)), "000")
                End If
            Else
                If CInt(wstr(1)) - 1 > 0 Then
                    result = wstr(0) & "-" & Format((CInt(wstr(1)) - 1), "000")
                Else
                    wstr(0) = Format(CInt(wstr(0)), "0000-00-00")
                    nstr = DateTime.Parse(wstr(0))
                    result = Format(nstr.AddDays(-1.0), "yyyy-MM-dd") & "-" & Format(一天或年销售期数(Array.IndexOf(全部彩票名称, 彩票名称)), "000")
                End If
            End If
        Else
            result = Format((CInt(最新期号) - 1), StrDup(最新期号.Length, "0"))
        End If

        Return result
    End Function
End Class
