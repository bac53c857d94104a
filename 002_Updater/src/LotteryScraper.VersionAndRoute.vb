' Checks whether the local data module's version matches a remote version number, extracts a 7z
' packet named after the current lottery, and picks the fastest update route. Route selection
' starts one background thread per matching route. Each thread times a one-page download on a
' helper LotteryScraper and writes its results into the shared Candidate lists, at the index it
' was given. The calling thread polls for up to 10 seconds, aborts the threads, and then chooses
' among the routes that report the newest period.
Imports System.Threading

Partial Public Class LotteryScraper
    Private RouteLotteries()() As String

    Private Sub CheckVersion()

        版本号 = FetchPage("jrsc_vernum")
        ' FetchPage returns "0" on any exception, so a failed fetch skips the comparison.
        If 版本号 <> "0" And IsNumeric(版本号) Then
            If 版本号 <> FileVersionInfo.GetVersionInfo(Application.StartupPath & "\lottery_data.exe").FileVersion Then
                MsgBox("亲！有新版本数据模块更新（客户端与数据下载器必须同时更新！）；" & vbCrLf & "由于新旧代码的兼容问题，不更新的话可能会频繁掉线，甚至会出现未知的错误。" & vbCrLf & "现在将自动打开新版本下载页面！", MsgBoxStyle.OkOnly)
                Process.Start("http://downloads.example/lottery_data/")
                System.Environment.Exit(0)
            End If
        End If

        ' This runs whether or not the versions matched, because a mismatch has already exited the
        ' process.
        Me.WorkerThread.Abort()
    End Sub

    Private Function FetchPage(ByVal fileName As String) As String
        Try
            Dim u As New 返回网页源码
            Return u.DownloadPage("http://update.example/" & fileName, System.Text.Encoding.UTF8)
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    Public Sub uncompress()
        Dim msdos As New Process()
        msdos.StartInfo.FileName = "7z.exe" '#这里是我使用的压缩解压软件
        ' The archive path is relative: Packet\<彩票名称>.7z under the current working directory.
        msdos.StartInfo.Arguments = "x Packet\" + 彩票名称 + ".7z"
        msdos.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        msdos.Start()
        ' The wait is capped at 3 seconds, so this call can return before extraction finishes.
        msdos.WaitForExit(3000)
        msdos.Dispose()
    End Sub

    '获取最快的线路
    Public Sub 获取最快线路()
        ' IsChoosingRoute is Shared, so this guard covers every instance, including the helper
        ' instances MeasureLine creates.
        If IsChoosingRoute Or 禁止换线路 Then Exit Sub
        ' Only lotteries whose name contains one of these four substrings take part in route
        ' selection.
        If 彩票名称.Contains("重庆") = False And 彩票名称.Contains("新疆") = False And 彩票名称.Contains("江西") = False And 彩票名称.Contains("天津") = False Then Exit Sub
        IsChoosingRoute = True '防止重入

        Dim EndedThreadCount As Integer


        Dim tds As New List(Of Thread)
        Dim MaxSpeed As Integer
        Dim SpeedLine As Integer
        Dim sp As New Stopwatch
        Dim SavedStatusLabel As ToolStripStatusLabel


        Dim i As Integer

        SavedStatusLabel = StatusLabel
        StatusLabel.Text = "正在获取最快更新线路"
        System.Windows.Forms.Application.DoEvents()


        ' The real label is kept in SavedStatusLabel and put back at the end.
        StatusLabel = New ToolStripStatusLabel

        CandidateRoutes.Clear()
        CandidateNewestPeriods.Clear()
        CandidateUpdateTimes.Clear()
        CandidateElapsedMs.Clear()

        ' RouteNumbers(i) and RouteLotteries(i) are parallel; a route is a candidate when its name
        ' array holds 彩票名称.
        For i = 0 To RouteNumbers.Length - 1
            If RouteLotteries(i).Contains(彩票名称) Then
                CandidateRoutes.Add(RouteNumbers(i))
                ' Placeholders keep the four lists the same length, so each thread's index is
                ' valid; a failed route keeps "" and 0.
                CandidateNewestPeriods.Add("")
                CandidateUpdateTimes.Add("1986-1-11")
                CandidateElapsedMs.Add(0)
                tds.Add(New Thread(AddressOf MeasureLine))
            End If
        Next

        '初始化线程
        For i = 0 To tds.Count - 1
            tds(i).IsBackground = True
            ' The argument is the thread's position in the Candidate lists, not the route number.
            tds(i).Start(i)
        Next
        '等待所有获取最新时间的线程结束
        sp.Restart()
        ' The ended count is rebuilt on every pass, and DoEvents keeps the UI responsive while
        ' waiting.
        Do Until EndedThreadCount = tds.Count _
            OrElse sp.ElapsedMilliseconds >= 10000
            '如果超时，强制结束线程
            EndedThreadCount = 0
            For i = 0 To tds.Count - 1
                If tds(i).IsAlive = True Then
                    System.Windows.Forms.Application.DoEvents()
                Else
                    EndedThreadCount = EndedThreadCount + 1
                End If
            Next
        Loop
        sp.Stop()

        For i = 0 To tds.Count - 1
            tds(i).Abort()
        Next


        '寻找最快的线路
        MaxSpeed = Int32.MaxValue
        SpeedLine = -1

        Dim MaxTime As String
        ' Periods are compared as strings. If every route failed, all are "" with 0 ms, so the
        ' first candidate wins.
        MaxTime = CandidateNewestPeriods.Max
        For i = 0 To CandidateNewestPeriods.Count - 1
            If CandidateNewestPeriods(i) = MaxTime Then
                ' CandidateElapsedMs holds milliseconds; among lines with the newest draw the shortest
                ' wins, e.g. 420 ms versus 180 ms picks the 180 ms line.
                If MaxSpeed > CandidateElapsedMs(i) Then
                    MaxSpeed = CandidateElapsedMs(i)
                    SpeedLine = CandidateRoutes(i)
                End If
            End If
        Next

        ' SpeedLine stays -1 only when there were no candidates, and then 线路 is left unchanged.
        If SpeedLine <> -1 Then
            线路 = SpeedLine
        End If

        StatusLabel = SavedStatusLabel
        StatusLabel.Text = "重新获取（" & SpeedLine & "线）"
        System.Windows.Forms.Application.DoEvents()

        IsChoosingRoute = False '防止重入
    End Sub


    ''' <summary>
    ''' Uses a fresh LotteryScraper carrying only the name and route, so this instance's state is
    ''' untouched. The newest period is column 0 of the last returned row. Results are written only
    ''' when at least one row came back, and exceptions are swallowed.
    ''' </summary>
    Private Sub MeasureLine(ByVal i As Object)
        Dim list_kjdata As New List(Of String())
        Dim sp As New Stopwatch
        Dim 下载类 As New LotteryScraper

        下载类.彩票名称 = 彩票名称
        下载类.线路 = CandidateRoutes(i)

        Try
            sp.Restart()
            list_kjdata = 下载类.手动下载数据("http://lottery.example/caipiao/caipiao.php", 1, 0)
            sp.Stop()
            If list_kjdata.Count > 0 Then
                CandidateNewestPeriods(i) = list_kjdata(list_kjdata.Count - 1)(0)
                CandidateUpdateTimes(i) = 下载类.更新时间点
                CandidateElapsedMs(i) = sp.ElapsedMilliseconds
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
