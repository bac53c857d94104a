Imports System.Threading

Partial Public Class LotteryScraper

    ''' <summary>
    ''' Starts one worker per source URL, then waits up to 10 seconds for any slot to move off its
    ''' placeholder, returning 2010-01-01 if none does.
    ''' </summary>
    Function 返回时间(ByVal 校准 As Boolean) As DateTime
        SourceUrls = {"http://www.tianqi.com/m/catpic.asp?riqi=", "http://www.jsjkk.com/", "http://api.jrs.party/JsonService/rest/IpService/getTime", "https://m.sojson.com/api/time", "http://www.zjjcy.com/showtime.aspx"}
        Dim i As Integer
        Dim 线程组 As New List(Of Thread)
        Dim 计时器 As New Stopwatch
        Dim 返回 As DateTime = Date.Parse("2010-01-01")
        ' Each worker gets its index, so ResultTimes must match SourceUrls in length and hold the
        ' 2000-01-01 placeholder before any thread starts.
        ReDim ResultTimes(SourceUrls.Length - 1)
        For i = 0 To ResultTimes.Length - 1
            ResultTimes(i) = Date.Parse("2000-01-01")
        Next
        For i = 0 To SourceUrls.Length - 1
            线程组.Add(New Thread(AddressOf 返回时间xc))
        Next
        For i = 0 To 线程组.Count - 1
            线程组(i).Start(i)
        Next
        计时器.Restart()
        Do While 计时器.ElapsedMilliseconds < 10000
            For i = 0 To 线程组.Count - 1
                If ResultTimes(i) = Date.Parse("2000-01-01") Then
                    Application.DoEvents()
                Else
                    返回 = ResultTimes(i)
                    ' Exit Do leaves both loops, so the lowest-index filled slot seen in a pass
                    ' wins.
                    Exit Do
                End If
            Next
        Loop
        计时器.Stop()
        For i = 0 To 线程组.Count - 1
            线程组(i).Abort()
        Next
        If 校准 = True Then
            If 返回 <> Date.Parse("1970-01-01") Then
                ' The 2010-01-01 default is exactly midnight, so a timeout never changes the
                ' system clock.
                If 返回.Hour <> 0 OrElse 返回.Minute <> 0 OrElse 返回.Second <> 0 Then
                    DateAndTime.Today = 返回.Date
                    DateAndTime.TimeOfDay = 返回
                End If
            End If
        End If
        Return 返回
    End Function

End Class
