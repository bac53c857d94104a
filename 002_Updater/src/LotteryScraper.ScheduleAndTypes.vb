' Builds a lottery's theoretical daily draw timetable and uses it to turn a period code into its
' draw or sale cut-off time, or the current clock into the period now on sale. It also polls
' several routes in parallel for the latest draw time, downloads web pages with a timeout, and
' formats lunisolar dates. Each timetable method first calls BuildDrawSchedule, so SchedulePeriods
' and ScheduleTimes always match the current 彩票名称. Lookups by code take "yyyyMMdd-NNN", while
' 返回理论当前销售期 returns "yyyy-MM-dd-NNN". The route poller and DownloadPage each block the caller for
' about ten seconds at most, pumping window messages with Application.DoEvents.
Imports System.Text
Imports System.Windows.Forms
Imports System.Net
Imports System.Globalization
Partial Public Class LotteryScraper

    ''' <summary>
    ''' Fills two parallel lists: SchedulePeriods holds zero-padded periods ("001"...), ScheduleTimes
    ''' holds the draw time of day at the same index. Period N sits at index N-1.
    ''' </summary>
    Private Sub BuildDrawSchedule()
        ' Clearing matters because every caller rebuilds the lists; without it the entries would
        ' be appended again and Count would double.
        Me.SchedulePeriods.Clear()
        Me.ScheduleTimes.Clear()
        ' This index selects the lottery's entries in 首开时间 and 一天或年销售期数, which only the last two
        ' branches read.
        Dim 彩票名称编号 As Integer = Array.IndexOf(Me.全部彩票名称, Me.彩票名称)

        ' Three blocks: 001–023 every 5 minutes from 00:00 (023 at 01:50), 024–096 every 10
        ' minutes from 09:55 (096 at 21:55), and 097–120 every 5 minutes from 22:00 (120 at
        ' 23:55).
        If Me.彩票名称 = "重庆时时彩" Then
            Dim d1 As DateTime = DateTime.Parse("00:00:00")
            For i As Integer = 1 To 23
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(5)
            Next
            d1 = DateTime.Parse("09:55:00")
            For i As Integer = 24 To 96
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(10)
            Next
            d1 = DateTime.Parse("22:00:00")
            For i As Integer = 97 To 120
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(5)
            Next
        ElseIf Me.彩票名称 = "天津时时彩" Then
            ' 001–083 reach 22:40, and 084–096 continue from 23:00, so 089 is 23:50 and 090 wraps
            ' to 00:00:00, through 096 at 01:00:00.
            Dim d1 As DateTime = DateTime.Parse("09:00:00")
            For i As Integer = 1 To 83
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(10)
            Next
            d1 = DateTime.Parse("23:00:00")
            For i As Integer = 84 To 96
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(10)
            Next
        ElseIf Me.彩票名称 = "江苏快三" Then
            ' Thirty-minute steps from the first draw time, with the period count from 一天或年销售期数;
            ' the other lotteries below step by ten minutes.
            Dim d1 As DateTime = DateTime.Parse(Me.首开时间(彩票名称编号))
            For i As Integer = 1 To Me.一天或年销售期数(彩票名称编号)
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(30)
            Next
        Else
            Dim d1 As DateTime = DateTime.Parse(Me.首开时间(彩票名称编号))
            For i As Integer = 1 To Me.一天或年销售期数(彩票名称编号)
                Me.SchedulePeriods.Add(Format(i, "000"))
                Me.ScheduleTimes.Add(Format(d1, "HH:mm:ss"))
                d1 = d1.AddMinutes(10)
            Next
        End If
    End Sub

    Public Function 返回理论销售截止时间(ByVal 标准期号 As String) As DateTime
        Call BuildDrawSchedule()
        Dim 开奖期号 As String
        开奖期号 = 标准期号.Split("-"c)(1)
        ' 标准期号 is eight date digits, a dash, then the period exactly as in SchedulePeriods. A period
        ' not found gives index -1 and fails.
        Dim d1 As String = 标准期号.Substring(0, 4) & "-" & 标准期号.Substring(4, 2) & "-" & 标准期号.Substring(6, 2) & " " & Me.ScheduleTimes(Me.SchedulePeriods.IndexOf(开奖期号))
        ' As in 返回理论开奖时间, Tianjin's periods from 90 on are drawn on the next day.
        If Me.彩票名称 = "天津时时彩" AndAlso CInt(开奖期号) >= 90 Then d1 = Format(DateTime.Parse(d1).AddDays(1), "yyyy-MM-dd HH:mm:ss")
        ' Sale closes one minute before the draw; for example, Tianjin 096 draws at 01:00 the next
        ' day, giving 00:59:00 on that day.
        Return DateTime.Parse(d1).AddMinutes(-1)
    End Function

    '针对即将转到下一期但下期还没到销售时间的情况，带外部输入的截止时间秒数
    Public Function 返回理论当前销售期(ByVal 提前截止秒数 As Integer) As String
        Call BuildDrawSchedule()

        Dim dt1 As DateTime = Now()
        For i As Integer = 0 To Me.ScheduleTimes.Count - 1
            ' Zero-padded HH:mm:ss strings compare like times of day; the scan takes the first
            ' later entry in list order, which for Tianjin's wrapped 090–096 is not time order.
            If Me.ScheduleTimes(i) > Format(dt1, "HH:mm:ss") Then '找到理论第一个比现在时间晚的时间点
                ' For 重庆时时彩 with 60 seconds: at 10:03:30 the first later time is 10:05:00 (index
                ' 24, period 025), and 10:03:30 is before 10:04:00, so it returns 025; at 10:04:30
                ' it returns 026.
                If dt1 < DateTime.Parse(Format(Now(), "yyyy-MM-dd ") & Me.ScheduleTimes(i)).AddSeconds(-提前截止秒数) Then
                    Return Format(Now(), "yyyy-MM-dd-") & Me.SchedulePeriods(i Mod Me.SchedulePeriods.Count)
                Else
                    ' Past the cut-off the next period is returned, and Mod wraps the last index
                    ' to 001, still with today's date.
                    Return Format(Now(), "yyyy-MM-dd-") & Me.SchedulePeriods((i + 1) Mod Me.SchedulePeriods.Count)
                End If
            End If
        Next
        ' After the day's last draw time, only the date prefix comes back, with no period part.
        Return Format(Now(), "yyyy-MM-dd-")
    End Function


    Public Function 返回理论销售截止时间(ByVal 提前截止秒数 As Integer) As DateTime
        Call BuildDrawSchedule()
        Dim dt1 As DateTime = Now()
        Dim 当前期号 As String = 返回理论当前销售期(提前截止秒数)
        ' The fourth dash-separated part is the period; with the date-only result this part is
        ' empty and CInt fails.
        Dim d1 As String = 当前期号.Split("-"c)(3)
        ' Period N sits at index N-1; the cut-off is that draw time on today's date, less 提前截止秒数.
        dt1 = DateTime.Parse(Format(Now(), "yyyy-MM-dd ") & ScheduleTimes(CInt(d1) - 1)).AddSeconds(-提前截止秒数)

        ' Also keeps the cut-off in LastSaleCutoff as a side effect.
        Me.LastSaleCutoff = dt1
        Return dt1
    End Function

    Public Function 返回理论开奖时间(ByVal 标准期号 As String) As DateTime
        Call BuildDrawSchedule()
        Dim 当前时刻 As DateTime
        Dim 开奖期号 As String
        开奖期号 = 标准期号.Split("-"c)(1)

        当前时刻 = DateTime.Parse(标准期号.Substring(0, 4) & "-" & 标准期号.Substring(4, 2) & "-" & 标准期号.Substring(6, 2))
        If Me.彩票名称 = "江苏快三" Then
            ' For 江苏快三, a period written "01" is dated the day after the date in 标准期号.
            If 开奖期号 = "01" Then
                Return DateTime.Parse(Format(当前时刻.AddDays(1), "yyyy-MM-dd") & " " & Me.ScheduleTimes(Me.SchedulePeriods.IndexOf(开奖期号)))
            Else
                Return DateTime.Parse(Format(当前时刻, "yyyy-MM-dd") & " " & Me.ScheduleTimes(Me.SchedulePeriods.IndexOf(开奖期号)))

            End If
        Else
            ' Periods from 90 on are drawn after midnight, on the day after the date in 标准期号.
            If Me.彩票名称 = "天津时时彩" AndAlso CInt(开奖期号) >= 90 Then
                Return DateTime.Parse(Format(当前时刻.AddDays(1), "yyyy-MM-dd") & " " & Me.ScheduleTimes(Me.SchedulePeriods.IndexOf(开奖期号)))
            Else
                Return DateTime.Parse(Format(当前时刻, "yyyy-MM-dd") & " " & Me.ScheduleTimes(Me.SchedulePeriods.IndexOf(开奖期号)))
            End If
        End If
    End Function

    Public Class 获取彩票网最新开奖时间
        Inherits LotteryScraper
        ''' <summary>
        ''' Slot i pairs the route worker i fetches with the result it writes; a default DateTime
        ''' marks a slot with no result yet.
        ''' </summary>
        Private _selectedRoutes As New List(Of Integer)
        Private _drawTimeResults As New List(Of DateTime)
        Public Sub New()
        End Sub
        Public Function 获取日期() As DateTime
            Dim isupdated As Integer
            Dim ths As New List(Of Threading.Thread)
            Dim sw As New Stopwatch
            Me._selectedRoutes.Clear()
            Me._drawTimeResults.Clear()
            For i As Integer = 0 To RouteNumbers.Length - 1
                ' Only routes whose RouteLotteries entry contains 站点正常 get a slot and a thread.
                If RouteLotteries(i).Contains("站点正常") Then
                    Me._selectedRoutes.Add(RouteNumbers(i))
                    Me._drawTimeResults.Add(Nothing)
                    ths.Add(New Threading.Thread(AddressOf FetchDrawTimeWorker))
                End If
            Next
            For i As Integer = 0 To ths.Count - 1
                ths(i).IsBackground = True
                ' The index is the worker's own slot in _selectedRoutes and _drawTimeResults.
                ths(i).Start(i)
            Next
            Dim dt As DateTime = Nothing
            sw.Restart()
            ' The first slot holding a non-default date wins, scanned in slot order, for up to ten
            ' seconds.
            Do While isupdated = 0 AndAlso sw.ElapsedMilliseconds < 10000
                For i As Integer = 0 To ths.Count - 1
                    If Me._drawTimeResults(i).Date <> Nothing Then
                        isupdated = 1
                        dt = Me._drawTimeResults(i)
                        Exit Do
                    End If
                    Application.DoEvents()
                Next
            Loop
            sw.Stop()
            For i As Integer = 0 To ths.Count - 1
                ' Every worker is aborted once a result is taken or time runs out; on timeout dt
                ' stays the default DateTime.
                ths(i).Abort()
            Next
            Return dt
        End Function
        Private Sub FetchDrawTimeWorker(ByVal slot As Object)

            Dim m_down_list As New List(Of String())
            Dim sw As New Stopwatch
            ' Each worker has its own scraper fixed to 重庆时时彩 on its slot's route, so workers share
            ' only their slots.
            Dim 重试 As New LotteryScraper
            重试.彩票名称 = "重庆时时彩"
            重试.线路 = Me._selectedRoutes(CInt(slot))
            Try
                sw.Restart()
                m_down_list = 重试.手动下载数据("下载", 1, 0)
                sw.Stop()

                ' No rows or any exception leaves the slot at its default, so the poller keeps
                ' waiting on the other routes.
                If m_down_list.Count > 0 Then
                    Me._drawTimeResults(CInt(slot)) = 重试.更新时间点
                End If

            Catch ex As Exception
            End Try
            ' This runs whether or not the fetch succeeded, and it clears the Shared flag on
            ' LotteryScraper.
            LotteryScraper.IsChoosingRoute = False
        End Sub
    End Class

    Public Class 返回网页源码
        Private _encoding As Encoding
        Private _pageSource As String
        Private _hasError As Integer
        ''' <summary>
        ''' WithEvents rebinds the handler whenever the field is reassigned, so the client made in
        ''' DownloadPage still reports here.
        ''' </summary>
        Private WithEvents _webClient As WebClient
        Public Sub New()
            Me._webClient = New WebClient
        End Sub
        Private Sub OnDownloadDataCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadDataCompletedEventArgs) Handles _webClient.DownloadDataCompleted
            Try
                ' Reading e.Result throws when the download failed or was cancelled, and the catch
                ' then flags the error so DownloadPage stops waiting.
                Dim filebytes() As Byte = e.Result
                Me._pageSource = Me._encoding.GetString(filebytes)
            Catch ex As Exception
                Me._pageSource = ""
                Me._hasError = 1
            End Try
        End Sub

        Public Function DownloadPage(ByVal 地址 As String, ByVal 编码 As Encoding) As String
            Dim s As New Stopwatch

            ' A fresh client is made for each call, because the previous one is disposed at the
            ' end of the call.
            Me._webClient = New System.Net.WebClient()

            Me._webClient.Headers.Add("User-Agent", "Windows Internet Explorer")


            Me._webClient.Proxy = Nothing
            System.Net.ServicePointManager.DefaultConnectionLimit = 10000

            ' The completed handler decodes with this, so it must be set before the download
            ' starts.
            Me._encoding = 编码 '源码的编码方式
            Me._pageSource = ""
            Me._hasError = 0
            Me._webClient.DownloadDataAsync(New Uri(地址))
            s.Restart()
            ' A page that decodes to an empty string looks like no answer, so it waits the full
            ' ten seconds and returns empty.
            Do Until Me._pageSource <> "" OrElse _hasError <> 0
                Application.DoEvents()
                If s.ElapsedMilliseconds > 10000 Then
                    s.Reset()
                    Exit Do
                End If
            Loop
            Me._webClient.Dispose()
            s.Stop()
            GC.Collect()
            Return Me._pageSource
        End Function
    End Class
    Public Structure get参数
        ''' <summary>
        ''' A Visual Basic structure needs at least one instance field, so this lets a structure
        ''' with only Shared settings compile.
        ''' </summary>
        Private _reserved As Integer
        Public Shared RefPageUri As Uri
        Public Shared Cookies As String
        Public Shared GetPageUri As Uri
    End Structure

    Public Structure post参数
        Private _reserved As Integer
        Public Shared RefPageUri As Uri
        Public Shared Cookies As String
        Public Shared PostPageUri As Uri
        Public Shared PostMsg As String
        Public Shared Proxy As String
    End Structure

    '计算并返回农历当前年份
    Shared Function GetLunisolarYear(ByVal year As Integer) As String
        ' Both cycles count from year 4 at index 0; for example, year 14 gives stem index 0 and
        ' branch and animal index 10.
        If year > 3 Then
            Dim gan As Integer = (year - 4) Mod 10
            Dim zhi As Integer = (year - 4) Mod 12
            Return HeavenlyStems(gan) & EarthlyBranches(zhi) & "年" & ZodiacAnimals(zhi) & ""
        End If
        Throw New ArgumentOutOfRangeException("year")
    End Function

    '计算并返回农历月份
    Shared Function GetLunisolarMonth(ByVal month As Integer) As String
        If month < 13 AndAlso month > 0 Then
            Return MonthNames(month - 1)
        End If
        Throw New ArgumentOutOfRangeException("month")
    End Function

    Shared Function GetLunisolarDay(ByVal day As Integer) As String
        If day > 0 AndAlso day < 32 Then
            ' Days 20 and 30 take DayNames(1) or DayNames(2) with SeasonNames(1); other days take
            ' SeasonNames by tens and DayNames by the last digit, so day 15 gives SeasonNames(1)
            ' and DayNames(4).
            Select Case day
                Case 20, 30
                    Return DayNames((day - 1) \ 10) + SeasonNames(1)
                Case Else
                    Return SeasonNames((day - 1) \ 10) + DayNames((day - 1) Mod 10)
            End Select
        End If
        Throw New ArgumentOutOfRangeException("day")
    End Function

    Public Shared Function 返回农历(ByVal dateValue As DateTime) As String
        Dim day As Integer
        Dim isLeapMonth As Boolean
        Dim leapMonth As Integer
        Dim month As Integer
        Dim year As Integer
        year = LunarCalendar.GetYear(dateValue)
        month = LunarCalendar.GetMonth(dateValue)
        day = LunarCalendar.GetDayOfMonth(dateValue)
        leapMonth = LunarCalendar.GetLeapMonth(year)
        isLeapMonth = False
        ' The leap month is numbered leapMonth and reads as the leap form of the month before, and
        ' later months step back by one; with leapMonth 7, month 7 reads as leap 6 and month 8 as
        ' 7.
        If leapMonth > 0 Then
            If leapMonth = month Then
                isLeapMonth = True
                month -= 1
            ElseIf month > leapMonth Then
                month -= 1
            End If
        End If
        Return GetLunisolarYear(year) & "年" & If(isLeapMonth, "闰", String.Empty) & GetLunisolarMonth(month) & "月" & GetLunisolarDay(day)
    End Function

End Class
