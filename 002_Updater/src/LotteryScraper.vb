' Holds the lottery and route tables for a scraper that reads draw times from several web sources,
' called routes, and fetches one route's time. The constructor fills the per-lottery arrays and
' the route 0 tables, creates the working lists, then starts CheckVersion on a background thread.
' 返回时间xc takes a route number, downloads that route's entry in SourceUrls, cuts a time out of the
' page text and stores it in ResultTimes at the same index. Any failure while fetching or parsing
' stores 2000-1-1 instead.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class LotteryScraper
    ''' <summary>
    ''' Parallel arrays with one entry per lottery, all indexed alike; the constructor fills four
    ''' entries in each.
    ''' </summary>
    Public 全部彩票名称() As String, 高频属性() As Boolean, 数字型属性() As Boolean
    Public 一天或年销售期数() As Integer, 首开时间() As String, 末开时间() As String
    ''' <summary>
    ''' Route0Names and Route0Codes pair by index. The constructor assigns 全部彩票名称 to Route0Names, so
    ''' both names refer to one array, and code "1" goes with the first lottery.
    ''' </summary>
    Dim Route0Names() As String
    Dim Route0Codes() As String
    Dim Route1Names() As String
    Dim Route1Codes() As String
    Dim DrawDates() As String
    Dim DrawTimesA() As String
    Dim DrawTimesB() As String
    Dim Route3Names() As String
    Dim Route3Codes() As String
    Dim DrawRemarksA() As String
    Dim DrawRemarksB() As String
    Dim SourceNamesA() As String
    Dim SourceNamesB() As String
    Dim Route10Names() As String
    Dim Route10StartDates() As String
    Dim Route7Names() As String
    Dim Route7Codes() As String
    Dim Route8Names() As String
    Dim Route8Codes() As String
    Dim Route9Names() As String
    Dim Route9Codes() As String
    Dim Route11Names() As String
    Dim Route11Codes() As String
    Dim Route12Names() As String
    Dim Route12Codes() As String
    Dim Route13Names() As String
    Dim Route13Codes() As String
    Dim MirrorHostsA() As String
    Dim MirrorHostsB() As String
    Dim MirrorHostsC() As String
    Dim MirrorHostsD() As String
    Dim HistoryLinesA() As String
    Dim HistoryLinesB() As String
    Dim HistoryLinesC() As String
    Dim HistoryLinesD() As String
    Dim RouteNumbers() As Integer

    Public 版本号 As String, 彩票名称 As String, 更新时间点 As Date, StatusLabel As ToolStripStatusLabel, 线路 As Integer, 失败次数 As Integer, 禁止换线路 As Boolean, stopxc As Boolean
    Dim CookieHeader As String = ""
    ''' <summary>
    ''' SourceUrls is indexed by route number in 返回时间xc, and ParsedResult holds that method's
    ''' intermediate text.
    ''' </summary>
    Private PageEncoding As Encoding, SourceUrls() As String, ParsedResult As String
    ''' <summary>
    ''' ResultTimes gets one slot per route from 返回时间xc.
    ''' </summary>
    Dim ResultTimes() As Date, WorkerThread As Threading.Thread
    ''' <summary>
    ''' Four lists, created empty in the constructor so later code can add to them straight away.
    ''' </summary>
    Dim CandidateRoutes As List(Of Integer), CandidateNewestPeriods As List(Of String), CandidateUpdateTimes As List(Of Date), CandidateElapsedMs As List(Of Integer)
    ''' <summary>
    ''' Shared, so a single flag covers every instance.
    ''' </summary>
    Private Shared IsChoosingRoute As Boolean

    Dim FetchedPage As String, SchedulePeriods As List(Of String), ScheduleTimes As List(Of String), LastSaleCutoff As DateTime
    Dim PendingRequest As System.Net.HttpWebRequest
    Private Shared LunarCalendar As New ChineseLunisolarCalendar
    ''' <summary>
    ''' The name tables below have 10, 12, 12, 12, 4 and 10 entries.
    ''' </summary>
    Private Shared HeavenlyStems As String() = {"", "", "", "", "", "", "", "", "", ""}
    Private Shared EarthlyBranches As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    Private Shared ZodiacAnimals As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    '农历月份中文名称数组
    Private Shared MonthNames As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    Private Shared SeasonNames As String() = {"", "", "", ""}
    '农历每月天数中文名称数组
    Private Shared DayNames As String() = {"", "", "", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' ANSI wininet cookie calls. lpdwSize is passed ByRef so the call can report a length back.
    ''' </summary>
    Declare Sub InternetGetCookie Lib "wininet.dll" Alias "InternetGetCookieA" (ByVal lpszUrl As String, ByVal lpszCookieName As String, ByVal lpCookieData As String, ByRef lpdwSize As Integer)
    Declare Sub InternetSetCookie Lib "wininet.dll" Alias "InternetSetCookieA" (ByVal lpszUrl As String, ByVal lpszCookieName As String, ByVal lpszCookieData As String)

    ''' <summary>
    ''' The size argument goes in and comes back out. SetLastError lets Marshal.GetLastWin32Error
    ''' report the cause when this returns False.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetGetCookieEx", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function InternetGetCookieEx(ByVal url As String, ByVal cookieName As String, ByVal cookieData As StringBuilder, ByRef size As Integer, ByVal flags As Integer, ByVal reserved As IntPtr) As Boolean
    End Function

    <DllImport("wininet.dll", EntryPoint:="InternetSetCookieEx", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function InternetSetCookieEx(ByVal url As String, ByVal cookieName As String, ByVal cookieData As String, ByVal flags As Integer, ByVal reserved As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Fills the tables of the four lotteries that 获取最快线路 serves, all high frequency and
    ''' number type, with route 0's class ids and one routing row for route 0, then starts the
    ''' version check in the background.
    ''' </summary>
    Public Sub New()
        全部彩票名称 = {"重庆时时彩", "天津时时彩", "新疆时时彩", "江西时时彩"}
        高频属性 = {True, True, True, True}
        数字型属性 = {True, True, True, True}
        一天或年销售期数 = {120, 96, 96, 84}
        首开时间 = {"00:00:00", "09:00:00", "10:10:00", "09:10:00"}
        Route0Names = 全部彩票名称
        Route0Codes = {"1", "2", "3", "4"}
        RouteLotteries = {New String() {"重庆时时彩", "天津时时彩", "新疆时时彩", "江西时时彩", "站点正常"}}
        RouteNumbers = {0}
        CandidateRoutes = New List(Of Integer) : CandidateNewestPeriods = New List(Of String)
        CandidateUpdateTimes = New List(Of Date) : CandidateElapsedMs = New List(Of Integer)
        SchedulePeriods = New List(Of String) : ScheduleTimes = New List(Of String)
        StatusLabel = New ToolStripStatusLabel
        ' Run in the background so the constructor returns at once and the thread does not keep
        ' the process alive on exit.
        WorkerThread = New Threading.Thread(AddressOf CheckVersion)
        WorkerThread.IsBackground = True
        WorkerThread.Start()
    End Sub

    ''' <summary>
    ''' The route comes in as Object, so this method can be started as a parameterized thread.
    ''' </summary>
    Public Sub 返回时间xc(ByVal 线路 As Object)
        Dim js = CType(线路, Integer), dsq As New 返回网页源码, yt As Date
        Try
            ' Cleared first so text from an earlier call cannot be parsed by mistake.
            ParsedResult = ""
            Select Case js
                Case 0
                    ' The cookie stored for the route's URL is read, then sent with the request
                    ' for that same URL.
                    Dim t As String = ReadInternetCookie(SourceUrls(js))
                    ParsedResult = FetchPageWithCookies(New Uri(SourceUrls(js)), t, New Uri(SourceUrls(js)))
                    ' Keeps the text between "data-raw-time='" and the next quote. Split(...)(1)
                    ' throws when the marker is absent, which lands in the Catch.
                    ParsedResult = Split(Split(ParsedResult, "data-raw-time='")(1), "'")(0)
                    yt = Date.Parse("1970-1-1")
                    ' The seconds string converts implicitly. Adding 8 hours moves the Unix epoch
                    ' time from UTC to UTC+8. For example, 3600 gives 1970-1-1 01:00, then 09:00.
                    yt = yt.AddSeconds(ParsedResult)
                    yt = yt.AddHours(8)
                Case 1
                    ParsedResult = dsq.DownloadPage(SourceUrls(js), System.Text.Encoding.UTF8)
                    ' Narrows the page to the part between "sse_time_sale" and "var guaba_js_jsum"
                    ' before the fields are looked up.
                    ParsedResult = Split(ParsedResult, "sse_time_sale")(1) : ParsedResult = Split(ParsedResult, "var guaba_js_jsum")(0)
                    ' The date joins, with hyphens, the quoted values after "var kjjg=", "var
                    ' kjtime=" and "var kjrq=". The value after "var sse_time_sale=" follows a
                    ' space.
                    yt = Date.Parse(Split(Split(ParsedResult, "var kjjg=")(1), """")(0) & "-" & Split(Split(ParsedResult, "var kjtime=")(1), """")(0) & "-" & Split(Split(ParsedResult, "var kjrq=")(1), """")(0) & " " & Split(Split(ParsedResult, "var sse_time_sale=")(1), """")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0))
                Case 2
                    ParsedResult = dsq.DownloadPage(SourceUrls(js), System.Text.Encoding.UTF8)
                    ' Takes the content attribute of the tag that contains 调整时间.
                    ParsedResult = Split(Split(ParsedResult, "调整时间"" content=""")(1), """")(0)
                    ' The date text sits before 当前期, after the last 最后一期. The time part starts
                    ' after 离截止时间.
                    yt = Date.Parse(Split(Split(ParsedResult, "当前期")(0), "最后一期").Last() & "" & Split(Split(ParsedResult, "")(0), "")(1) & "" & Split(Split(ParsedResult, "")(0), "")(1) & " " & Split(Split(ParsedResult, "离截止时间")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0))
                Case 3
                    ParsedResult = dsq.DownloadPage(SourceUrls(js), System.Text.Encoding.UTF8)
                    ' Same extraction as route 0, but without cookies.
                    ParsedResult = Split(ParsedResult, "data-raw-time='")(1) : ParsedResult = Split(ParsedResult, "'")(0)
                    yt = Date.Parse("1970-1-1")
                    yt = yt.AddSeconds(ParsedResult)
                    yt = yt.AddHours(8)
                Case 4
                    ParsedResult = dsq.DownloadPage(SourceUrls(js), System.Text.Encoding.UTF8)
                    ' Narrows the page to the span between "bet_end_time" and 预售期截止时间：.
                    ParsedResult = Split(ParsedResult, "bet_end_time")(1) : ParsedResult = Split(ParsedResult, "预售期截止时间：")(0)
                    ' The date comes after 当期投注截至时间： and before 至. The time part comes after 至.
                    yt = Date.Parse(Split(Split(ParsedResult, "当期投注截至时间：")(1), "至")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0) & " " & Split(Split(ParsedResult, "至")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0) & "" & Split(Split(ParsedResult, "")(1), "")(0))
            End Select
        Catch ex As Exception
            ' Network errors, missing markers and unparsable dates all end here with the fixed
            ' value 2000-1-1, so the caller always gets a date.
            yt = Date.Parse("2000-1-1")
        End Try
        ' Written even after a failure. A route number outside 0 to 4 matches no case and stores
        ' Date's default value, 0001-01-01.
        ResultTimes(线路) = yt
    End Sub

End Class
