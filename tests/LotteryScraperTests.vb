''' <summary>
''' The data module through the stub server (stubs/up.sh): downloads, routes, time, feeds, the
''' version check, and the rules that rest on the tables that Sub New fills.
''' </summary>
Public Class LotteryScraperTests
    ''' <summary>
    ''' Each test builds its own scraper so that the route, the stop flag and the status text left
    ''' by one test cannot reach another; only 彩票名称 is set, and the rest stays as the constructor
    ''' leaves it.
    ''' </summary>
    Private Shared Function 下载器(ByVal 彩票名称 As String) As LotteryScraper
        Return New LotteryScraper With {.彩票名称 = 彩票名称}
    End Function

    <Fact>
    Public Sub 多期_returns_the_latest_draws_oldest_first_and_no_failure_text()
        Dim s = 下载器("重庆时时彩")
        ' The stub's draw page lists the day's past draws newest first; the loop below checks that
        ' the scraper hands them back oldest first, with issue, five digits and a draw time that
        ' is not in the future.
        Dim rows = s.手动下载数据("多期", 100, 0)
        Assert.Equal(100, rows.Count)
        For i = 0 To rows.Count - 1
            Assert.Matches("^\d{8}-\d{3}$", rows(i)(0))
            Assert.Matches("^\d{5}$", rows(i)(1))
            Assert.True(CDate(rows(i)(2)) <= Now)
            ' Ordinal comparison is enough here, because issues of the form yyyyMMdd-NNN sort the
            ' same way as text and as time.
            If i > 0 Then Assert.True(String.CompareOrdinal(rows(i - 1)(0), rows(i)(0)) < 0)
        Next
        Assert.DoesNotContain("失败", s.StatusLabel.Text)
    End Sub

    <Fact>
    Public Sub 多天_keeps_whole_days_and_全部_starts_at_the_first_draw_after_its_start()
        Dim s = 下载器("天津时时彩")
        ' The arguments ask for two days of draws, so the rows must span exactly two distinct day
        ' prefixes.
        Dim rows = s.手动下载数据("多天", 0, 2)
        Dim days = rows.Select(Function(r) r(0).Split("-"c)(0)).Distinct.ToList
        Assert.Equal(2, days.Count)
        Assert.Equal(days(0) & "-001", rows(0)(0))
        ' 天津 is checked for 96 draws per day; the older day must be complete, from -001 up to
        ' -096.
        Assert.Equal(96, rows.Where(Function(r) r(0).StartsWith(days(0))).Count)

        rows = 下载器("天津时时彩").手动下载数据("全部", 0, 1)
        ' 001 is drawn at 00:00:00, before the start 00:00:01.
        Assert.Equal(Format(Today.AddDays(-1), "yyyyMMdd") & "-002", rows(0)(0))
        ' The stub spaces 96 draws over 86400 \ 96 = 900 seconds, so draw 002 of yesterday falls
        ' at 00:15:00.
        Assert.Equal(Format(Today.AddDays(-1), "yyyy-MM-dd") & " 00:15:00", rows(0)(2))
    End Sub

    <Fact>
    Public Sub 获取缺少数据_stops_at_an_issue_and_drops_it_unless_kept()
        Dim s = 下载器("新疆时时彩")
        Dim start = Format(Today.AddDays(-2), "yyyyMMdd") & "-090"
        Dim rows = s.获取缺少数据(start, 0, False)
        ' Issue 090 itself is left out when the last argument is False, so the first row is the
        ' issue that follows it.
        Assert.Equal(Format(Today.AddDays(-2), "yyyyMMdd") & "-091", rows(0)(0))
        Assert.Equal(start, s.获取缺少数据(start, 0, True)(0)(0))
        ' With neither a start nor a count only page 1 is read.
        Assert.True(s.获取缺少数据("", 0, False).Count <= 96)
    End Sub

    <Fact>
    Public Sub An_unknown_route_gives_no_rows_and_the_failure_text()
        Dim s = 下载器("江西时时彩")
        ' There is no route 99, so the download must fail with no rows and leave the failure text
        ' in the status label.
        s.线路 = 99
        Assert.Empty(s.手动下载数据("多期", 10, 0))
        Assert.Equal("江西时时彩已下载失败，请稍候重试！", s.StatusLabel.Text)
    End Sub

    <Fact>
    Public Sub 获取最快线路_picks_the_route_that_lists_the_lottery()
        Dim s = 下载器("重庆时时彩")
        ' The route is first set to a value that is not 0, so the assertion can only pass if the
        ' search really resets it to route 0, the route the stub serves.
        s.线路 = 5
        s.获取最快线路()
        Assert.Equal(0, s.线路)
        Assert.Equal("重新获取（0线）", s.StatusLabel.Text)
    End Sub

    <Fact>
    Public Sub 获取日期_returns_the_newest_draw_time_of_a_working_route()
        Dim s = 下载器("重庆时时彩")
        s.手动下载数据("多期", 1, 0)
        ' The newest draw time recorded by a download on a working route must agree with what the
        ' separate 获取日期 class reads.
        Assert.Equal(s.更新时间点, New LotteryScraper.获取彩票网最新开奖时间().获取日期())
    End Sub

    <Fact>
    Public Sub The_version_check_reads_the_published_version_without_a_prompt()
        Dim s As New LotteryScraper
        Dim sw = Stopwatch.StartNew
        ' The constructor starts the version check without blocking, so the test polls 版本号 for up
        ' to 15 s; the stub answers with the last line of its jrsc_vernum file.
        Do While s.版本号 Is Nothing AndAlso sw.ElapsedMilliseconds < 15000
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(FileVersionInfo.GetVersionInfo(IO.Path.Combine(Application.StartupPath, "lottery_data.exe")).FileVersion, s.版本号)
    End Sub

    <Fact>
    Public Sub 返回时间_reads_the_network_time()
        Dim t = 下载器("重庆时时彩").返回时间(False)
        ' The stub's /api/time gives Unix seconds in UTC, and 返回时间 is expected to return Beijing
        ' time, UTC+8, within a minute.
        Assert.InRange((t - DateTime.UtcNow.AddHours(8)).TotalSeconds, -60, 60)
    End Sub

    <Fact>
    Public Sub 返回低频彩票数据_parses_both_groups_of_feeds()
        ' The stub's feed has ten rows per day, oldest first, with issues yyyyMMdd plus three
        ' digits and no dash; the argument chooses which group of feeds is read.
        Dim rows = 下载器("秒秒彩11选5").返回低频彩票数据(0)
        Assert.Equal(10, rows.Count)
        Assert.Equal(Format(Today, "yyyyMMdd") & "001", rows(0)(0))
        Assert.Matches("^(0[1-9]|1[01]){3}$", rows(0)(1))
        ' A feed that keeps its header piece would list it as a row.
        rows = 下载器("风火轮11选5").返回低频彩票数据(0)
        Assert.Equal(10, rows.Count)
        Assert.Equal(Format(Today, "yyyyMMdd") & "001", rows(0)(0))
        rows = 下载器("江西快3").返回低频彩票数据(1)
        Assert.Equal(10, rows.Count)
        ' The k3 feed draws three dice, so every code is three digits from 1 to 6.
        Assert.Matches("^[1-6]{3}$", rows(9)(1))
    End Sub

    <Fact>
    Public Sub uncompress_extracts_the_lottery_archive()
        Dim s = 下载器("测试彩票")
        IO.Directory.CreateDirectory("Packet")
        IO.File.WriteAllText("测试彩票.txt", "20261215-001" & vbTab & "12345")
        IO.File.Delete("Packet/测试彩票.7z")
        ' This needs the 7z command on PATH; the archive goes under Packet/ with the lottery's
        ' name, and uncompress must put the text file back in the working directory.
        Process.Start("7z", "a Packet/测试彩票.7z 测试彩票.txt").WaitForExit()
        IO.File.Delete("测试彩票.txt")
        s.uncompress()
        Assert.Equal("20261215-001" & vbTab & "12345", IO.File.ReadAllText("测试彩票.txt"))
    End Sub

    <Fact>
    Public Sub Issue_arithmetic_rolls_over_days_and_years()
        Dim s = 下载器("重庆时时彩")
        Assert.Equal("20261215-011", s.求下期期号("20261215-010"))
        ' 重庆 has 120 draws a day, so the issue after 120 is 001 of the next day, crossing the year
        ' here.
        Assert.Equal("20270101-001", s.求下期期号("20261231-120"))
        Assert.Equal("20261231-120", s.求上期期号("20270101-001"))
        ' 119 + 3 steps gives 120, then 001 and 002 of the next day.
        Assert.Equal("20261216-002", s.求下N期号("20261215-119", 3))
        Assert.Equal("20261215-119", s.求上N期号("20261216-002", 3))
        Assert.Equal("20261215-010", s.求上N期号("20261215-010", 0))
        ' A plain number keeps its width as it carries: 00999 becomes 01000.
        Assert.Equal("01000", s.求下期期号("00999"))
        ' The first argument shows the wanted form, so a bare 7 becomes 007 under the date.
        Assert.Equal("20131005-007", s.期号转标准("20131005-001", "20131005-7"))
        Assert.Equal("20131102-003", s.期号转标准("13334-222", "20131102003"))
        Assert.Equal("", s.期号转标准("未知", "1"))
        Assert.Equal(Format(Today, "yyyyMMdd") & "003", s.PK10期号转标准("", Today.AddHours(9).AddMinutes(17)))
        Assert.Equal(Format(Today.AddDays(-1), "yyyyMMdd") & "003", s.PK10期号转标准("", Today.AddDays(-1).AddHours(9).AddMinutes(17)))
    End Sub

    <Fact>
    Public Sub The_draw_schedule_follows_each_lottery()
        Dim s = 下载器("重庆时时彩")
        ' 023 is the last draw of the night block and 024 the first of the day block, hence the
        ' jump from 1:50 to 9:55.
        Assert.Equal(#12/15/2026 1:50:00 AM#, s.返回理论开奖时间("20261215-023"))
        Assert.Equal(#12/15/2026 9:55:00 AM#, s.返回理论开奖时间("20261215-024"))
        Assert.Equal(#12/15/2026 10:00:00 PM#, s.返回理论开奖时间("20261215-097"))
        Assert.Equal(#12/15/2026 1:49:00 AM#, s.返回理论销售截止时间("20261215-023"))
        Dim t = 下载器("天津时时彩")
        Assert.Equal(#12/15/2026 10:00:00 PM#, t.返回理论开奖时间("20261215-079"))
        Assert.Equal(#12/15/2026 11:50:00 PM#, t.返回理论开奖时间("20261215-089"))
        ' 096 draws after midnight, so its draw time falls on the next calendar date while the
        ' issue keeps the earlier day.
        Assert.Equal(#12/16/2026 1:00:00 AM#, t.返回理论开奖时间("20261215-096"))
        Assert.Equal(#12/15/2026 11:59:00 PM#, t.返回理论销售截止时间("20261215-090"))
        Assert.Equal(#12/15/2026 10:10:00 AM#, 下载器("新疆时时彩").返回理论开奖时间("20261215-001"))
        Assert.Equal(#12/15/2026 9:20:00 AM#, 下载器("江西时时彩").返回理论开奖时间("20261215-002"))

        ' The current period is the first whose draw time is later; too close to it, the next one.
        Dim 当前 = s.返回理论当前销售期(0)
        ' 返回理论当前销售期 gives yyyy-MM-dd- and the period, so Split("-") leaves the period at index 3,
        ' empty when no period is on sale.
        Assert.StartsWith(Format(Now, "yyyy-MM-dd-"), 当前)
        Dim 期 = 当前.Split("-"c)(3)
        If 期 = "" Then
            Assert.ThrowsAny(Of Exception)(Function() s.返回理论销售截止时间(60))
        Else
            Assert.True(s.返回理论开奖时间(Format(Now, "yyyyMMdd-") & 期) > Now)
            ' A margin of a full day pushes the choice to the next period; for example a current
            ' 120 gives 120 Mod 120 + 1 = 1, that is 001.
            Assert.Equal(Format(CInt(期) Mod 120 + 1, "000"), s.返回理论当前销售期(86400).Split("-"c)(3))
            Dim 截止 = s.返回理论销售截止时间(60)
            ' The sale deadline is the draw time of the period picked with the same 60 s margin,
            ' less 60 seconds.
            Assert.Equal(s.返回理论开奖时间(Format(Now, "yyyyMMdd-") & s.返回理论当前销售期(60).Split("-"c)(3)).AddSeconds(-60), 截止)
        End If
    End Sub

    <Fact>
    Public Sub A_page_that_outlives_its_wait_does_not_answer_the_next_fetch()
        Dim s = 下载器("重庆时时彩")
        ' The page is fetched once before the local listener starts.
        s.获取某页数据(1)
        Dim server As New HttpListener
        server.Prefixes.Add("http://127.0.0.1:18080/")
        server.Start()
        ' /old stops the wait as it arrives and is answered 0.5 s later, /new after 1.5 s.
        Dim 回答 As Threading.WaitCallback = Sub(o)
                                               Dim c As HttpListenerContext = o
                                               Dim 旧 = c.Request.Url.AbsolutePath = "/old"
                                               ' The stop flag is raised while /old is still
                                               ' waiting for its answer, so that fetch gives up and
                                               ' returns "".
                                               If 旧 Then s.stopxc = True
                                               Threading.Thread.Sleep(If(旧, 500, 1500))
                                               Dim body = Encoding.UTF8.GetBytes(c.Request.Url.AbsolutePath)
                                               c.Response.OutputStream.Write(body, 0, body.Length)
                                               c.Response.Close()
                                           End Sub
        Dim 接收 As New Threading.Thread(Sub()
                                           Try
                                               ' Each request is answered on a pool thread, so the
                                               ' late /old answer and the /new request overlap; the
                                               ' loop ends when server.Stop makes GetContext throw.
                                               Do : Threading.ThreadPool.QueueUserWorkItem(回答, server.GetContext()) : Loop
                                           Catch ex As Exception
                                           End Try
                                       End Sub) With {.IsBackground = True}
        接收.Start()
        Try
            Dim 旧页 As New Uri("http://127.0.0.1:18080/old"), 新页 As New Uri("http://127.0.0.1:18080/new")
            Assert.Equal("", s.FetchPageWithCookies(旧页, "", 旧页))
            s.stopxc = False
            ' /old is answered at 0.5 s, during the wait for /new, which is answered at 1.5 s; the
            ' fetch must still return "/new", not the stale "/old".
            Assert.Equal("/new", s.FetchPageWithCookies(新页, "", 新页))
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub 返回农历_marks_the_leap_month()
        ' 22 March 2023 is the first day of that year's leap second month, and 21 February 2023
        ' falls in the regular second month.
        Assert.Contains("闰", LotteryScraper.返回农历(#3/22/2023#))
        Assert.DoesNotContain("闰", LotteryScraper.返回农历(#2/21/2023#))
    End Sub

    <Fact>
    Public Sub Encrypt_and_Decrypt_round_trip()
        Dim s = 下载器("重庆时时彩")
        Dim secret = s.Encrypt("宗师计划 2026", "abcd")
        Assert.NotEqual("宗师计划 2026", secret)
        ' The same key must restore text with Chinese characters, a space and digits.
        Assert.Equal("宗师计划 2026", s.Decrypt(secret, "abcd"))
    End Sub

    <Fact>
    Public Sub Cookies_written_to_disk_read_back()
        Dim jar As New CookieContainer
        jar.Add(New Cookie("sid", "42", "/", "baidu.umaman.com"))
        LotteryScraper.WriteCookiesToDisk("cookies.bin", jar)
        Dim back = LotteryScraper.ReadCookiesFromDisk("cookies.bin")
        Assert.Equal("sid=42", back.GetCookieHeader(New Uri("http://baidu.umaman.com/")))
        ' A file that does not exist gives an empty container rather than an exception.
        Assert.Equal(0, LotteryScraper.ReadCookiesFromDisk("missing.bin").Count)
    End Sub
End Class
