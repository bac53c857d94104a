' Stand-in for the web sites that LotteryScraper reads, which cannot be reached here. One
' HttpListener on port 80, reached through /etc/hosts entries; every reply is computed from
' the request, the date and the time:
'   baidu.umaman.com /php/open_trend.php  route 0's draw page of one lottery and day
'   update.example /jrsc_vernum           the data module's published version (file jrsc_vernum)
'   f.apiplus.net /<feed>.xml             the feeds of 返回低频彩票数据
'   m.sojson.com /api/time                the current Unix time (HTTPS through socat, see up.sh)

Module Stub
    ' Route 0's class ids, as LotteryScraper's Sub New gives them, with their draws per day.
    ReadOnly 每天期数 As New Dictionary(Of String, Integer) From {{"1", 120}, {"2", 96}, {"3", 96}, {"4", 84}}

    Sub Main()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://+:80/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As String = Nothing
            Try
                body = Answer(context.Request)
            Catch ex As Exception
            End Try
            If body Is Nothing Then
                context.Response.StatusCode = 404
                body = ""
            End If
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(body)
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Function Answer(ByVal request As HttpListenerRequest) As String
        Dim path As String = request.Url.AbsolutePath
        If path = "/php/open_trend.php" Then Return DrawPage(request.QueryString("classid"), CInt(request.QueryString("from")))
        If path = "/jrsc_vernum" Then Return IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "jrsc_vernum")).Last().Trim()
        If path = "/api/time" Then Return "<html><body data-raw-time='" & CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalSeconds) & "'></body></html>"
        If path.EndsWith(".xml") Then Return Feed(IO.Path.GetFileNameWithoutExtension(path))
        Return Nothing
    End Function

    ' count digits from 0 to (range - 1), fixed by the seed text.
    Function Digits(ByVal seed As String, ByVal count As Integer, ByVal range As Integer) As Integer()
        Dim hash() As Byte = System.Security.Cryptography.MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(seed))
        Return hash.Take(count).Select(Function(b) b Mod range).ToArray()
    End Function

    ' The draws of day Today + from that are already past, newest first, in the markup that route 0
    ' of 获取某页数据 splits: rows parted by "</tr>" after one header row, cells by <td width="93">,
    ' the issue after id_nbr=">, the time after nbr_time">, then the digits each closed by </td>.
    Function DrawPage(ByVal classid As String, ByVal from As Integer) As String
        Dim perDay As Integer = 每天期数(classid)
        Dim day As Date = Today.AddDays(from)
        Dim rows As New List(Of String)
        For k = perDay To 1 Step -1
            Dim drawTime As Date = day.AddSeconds((k - 1) * (86400 \ perDay))
            If drawTime > Now Then Continue For
            Dim issue As String = Format(day, "yyyyMMdd") & "-" & Format(k, "000")
            rows.Add("<tr><td class=""id_nbr="">" & issue & "<td width=""93""><span class=""nbr_time"">" & Format(drawTime, "yyyy-MM-dd HH:mm:ss") &
                     "<td width=""93"">" & String.Join("", Digits(classid & issue, 5, 10).Select(Function(d) d & "</td>")))
        Next
        Return "<table><tr><th>期号</th><th>开奖时间</th><th>开奖号码</th></tr>" & String.Join("</tr>", rows) & " </div>"
    End Function

    ' Ten of today's draws of the feed, oldest first, each "<row expect=" with the issue, then
    ' "opencode" and the whole code, then "opencode" before each number on its own. The name says
    ' the kind: 11x5 five numbers 01 to 11, k3 three dice, 3d three digits. Each feed opens with a
    ' header, which the parsers drop.
    Function Feed(ByVal name As String) As String
        Dim text As New StringBuilder("<xml>")
        For k = 1 To 10
            Dim issue As String = Format(Today, "yyyyMMdd") & Format(k, "000")
            Dim numbers() As String
            If name.EndsWith("x5") Then
                numbers = Digits(name & issue, 5, 11).Select(Function(d) Format(d + 1, "00")).ToArray()
            ElseIf name.EndsWith("k3") Then
                numbers = Digits(name & issue, 3, 6).Select(Function(d) CStr(d + 1)).ToArray()
            Else
                numbers = Digits(name & issue, 3, 10).Select(Function(d) CStr(d)).ToArray()
            End If
            text.Append("<row expect=" & issue & "opencode" & String.Join("", numbers))
            For Each n In numbers
                text.Append("opencode" & n)
            Next
        Next
        Return text.ToString()
    End Function
End Module
