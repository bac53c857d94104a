Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Net

Partial Public Class LotteryScraper

    ''' <summary>
    ''' Loads the page through 返回网页源码2, cuts the text between the markers "最新一期" and "遗漏走势图备注", and
    ''' splits that part into lines and then into tab-separated fields. Each line becomes one row
    ''' whose first column is field 0, with field 1 always skipped. Any exception inside the Try,
    ''' such as a missing marker or an unlisted 彩票名称, returns the rows built so far, which is
    ''' usually an empty list.
    ''' </summary>
    Function 返回低频彩票数据() As List(Of String())

        ' Stays Nothing when 彩票名称 matches none of the six names below. New Uri(Nothing) inside
        ' 返回网页源码2 then throws, the Catch handles it, and the result is an empty list.
        Dim 访问地址 As String
        Dim 遗漏表格1 As New List(Of String)
        Dim 遗漏表格共同 As New List(Of String)
        Dim 遗漏表格2 As New List(Of String)
        Dim mylistg As New List(Of String())
        Dim msg1 As New StringBuilder
        Dim mydfcp As New 返回网页源码
        If 彩票名称 = "广东快乐十分" Then
            访问地址 = "http://www.13322.com/fc/glhc/"
        End If
        If 彩票名称 = "重庆时时彩" Then
            访问地址 = "http://www.13322.com/fc/ssc/"
        End If
        If 彩票名称 = "江西时时彩" Then
            访问地址 = "http://www.13322.com/fc/ssc_jx/"
        End If
        If 彩票名称 = "天津时时彩" Then
            访问地址 = "http://www.13322.com/fc/ssc_tj/"
        End If
        If 彩票名称 = "新疆时时彩" Then
            访问地址 = "http://www.13322.com/fc/ssc_xj/"
        End If
        If 彩票名称 = "更多时时彩" Then
            访问地址 = "http://www.13322.com/fc/ssc_nm/"
        End If

        Try
            Dim str遗漏1 As String = 返回网页源码2(访问地址)
            ' If "最新一期" is absent, Split(...)(1) is out of range and the whole parse ends in the
            ' Catch.
            str遗漏1 = Split(Split(str遗漏1, "最新一期")(1), "遗漏走势图备注")(0)
            If 彩票名称 = "广东快乐十分" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    ' Resize pads short lines with Nothing, so indexes 2 to 7 always exist, and it
                    ' cuts off any fields past index 7. Join treats Nothing as empty, so the three
                    ' fields "a", "b", "c" give the row {"a", "c", ""}.
                    Array.Resize(遗漏内容, 8)
                    遗漏表格共同.Clear()
                    For s = 2 To 4
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    遗漏表格2.Clear()
                    For s = 5 To 7
                        遗漏表格2.Add(遗漏内容(s))
                    Next
                    ' This lottery alone gets three columns: field 0, fields 2–4 run together, and
                    ' fields 5–7 run together.
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, ""), Join(遗漏表格2.ToArray, "")})
                Next
            End If

            If 彩票名称 = "重庆时时彩" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                遗漏表格1.RemoveAt(0)
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Array.Resize(遗漏内容, 5)
                    遗漏表格共同.Clear()
                    For s = 2 To 4
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, "")})
                Next
            End If
            If 彩票名称 = "江西时时彩" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Array.Resize(遗漏内容, 7)
                    遗漏表格共同.Clear()
                    ' Fields 2 to 6 are joined, five values, so the row's second column holds five
                    ' characters when each field is one digit.
                    For s = 2 To 6
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, "")})
                Next
            End If
            If 彩票名称 = "天津时时彩" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    ' The array is sized to 15, but only fields 2 to 8 are read.
                    Array.Resize(遗漏内容, 15)
                    遗漏表格共同.Clear()
                    For s = 2 To 8
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    ' This lottery alone joins its fields with a tab instead of "", so callers
                    ' must split this column again to get single values.
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, vbTab)})
                Next
            End If

            If 彩票名称 = "新疆时时彩" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                遗漏表格1.RemoveAt(0)
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Array.Resize(遗漏内容, 9)
                    遗漏表格共同.Clear()
                    For s = 2 To 8
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, "")})
                Next
            End If

            If 彩票名称 = "更多时时彩" Then
                遗漏表格1 = str遗漏1.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                For i = 0 To 遗漏表格1.Count - 1
                    Dim 遗漏内容() As String
                    遗漏内容 = 遗漏表格1(i).Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Array.Resize(遗漏内容, 9)
                    遗漏表格共同.Clear()
                    For s = 2 To 8
                        遗漏表格共同.Add(遗漏内容(s))
                    Next
                    mylistg.Add(New String() {遗漏内容(0), Join(遗漏表格共同.ToArray, "")})
                Next
            End If
        Catch ex As Exception

        End Try
        Return mylistg
    End Function

    ''' <summary>
    ''' Makes a blocking download with no proxy. The text encoding is the WebClient default, and any
    ''' network error reaches the caller.
    ''' </summary>
    Function 返回网页源码1(ByVal 地址 As String) As String
        Dim MyHttpRequest As New System.Net.WebClient()
        MyHttpRequest.Proxy = Nothing
        返回网页源码1 = MyHttpRequest.DownloadString(地址)
    End Function

    ''' <summary>
    ''' Renders the page in an off-screen WebBrowser control, so script-built content is included in
    ''' the result. Like any WebBrowser, it has to run on an STA thread, normally the UI thread. It
    ''' returns DocumentText as it stands once loading completes or after 10 seconds, even if the
    ''' page is only half loaded.
    ''' </summary>
    Function 返回网页源码2(ByVal 地址 As String) As String
        Dim brx As New WebBrowser
        Dim myst As New System.Diagnostics.Stopwatch
        brx.Url = New System.Uri(地址)
        brx.ScriptErrorsSuppressed = True
        myst.Restart()
        ' A complete refresh reloads the page without serving it from the cache.
        brx.Refresh(WebBrowserRefreshOption.Completely)
        Do While brx.ReadyState <> WebBrowserReadyState.Complete _
            AndAlso myst.ElapsedMilliseconds < 10000
            System.Windows.Forms.Application.DoEvents()
        Loop
        myst.Stop()
        返回网页源码2 = brx.DocumentText
        brx.Dispose()
    End Function

    ''' <summary>
    ''' Hands the URIs to SendGetRequest through the Shared get参数 fields, because a parameterless
    ''' thread start cannot take arguments. Two fetches must therefore not overlap. It then pumps UI
    ''' messages until OnGetResponse fills FetchedPage, 20 seconds pass, or stopxc is set. The
    ''' request's cookies come from CookieHeader, which the previous GET response updated.
    ''' </summary>
    Friend Function FetchPageWithCookies(ByVal RefPageURI As System.Uri, ByRef Cookies As String, ByVal GetPageURI As System.Uri) As String
        LotteryScraper.get参数.RefPageUri = RefPageURI
        LotteryScraper.get参数.Cookies = Cookies
        LotteryScraper.get参数.GetPageUri = GetPageURI
        Net.ServicePointManager.DefaultConnectionLimit = 10000
        ' The wait loop ends only on a non-empty FetchedPage. A response with an empty body
        ' therefore looks the same as no response and runs until the timeout.
        FetchedPage = ""

        Dim myThread As New System.Threading.Thread(AddressOf Me.SendGetRequest)
        Dim myWatch As New System.Diagnostics.Stopwatch

        myThread.IsBackground = True
        myThread.Start()
        myWatch.Restart()

        Do While FetchedPage = "" And myWatch.ElapsedMilliseconds < 20000
            System.Windows.Forms.Application.DoEvents()
            If stopxc = True Then
                Exit Do
            End If
        Loop

        myWatch.Stop()
        myThread.Abort()
        ' Clearing PendingRequest here makes a response that arrives after the timeout fail the
        ' match in OnGetResponse. Such a late page cannot overwrite FetchedPage while a later
        ' fetch is waiting.
        PendingRequest = Nothing

        Return FetchedPage
    End Function

    ''' <summary>
    ''' Runs on the worker thread that FetchPageWithCookies starts. It only sends the request and
    ''' returns, and the page is delivered later to OnGetResponse on a thread-pool thread.
    ''' </summary>
    Private Sub SendGetRequest()
        System.GC.Collect()
        Dim strMsg As String = ""
        Dim cRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(LotteryScraper.get参数.GetPageUri)
        Try
            strMsg = strMsg & "正在访问地址:" & LotteryScraper.get参数.GetPageUri.AbsoluteUri & vbNewLine

            cRequest.Method = "GET"
            ' A 20-second request timeout is the same as the caller's wait, so the two limits
            ' expire at about the same time.
            cRequest.Timeout = 20000
            cRequest.ReadWriteTimeout = cRequest.Timeout

            cRequest.Referer = LotteryScraper.get参数.RefPageUri.AbsoluteUri
            cRequest.UserAgent = "Mozilla/6.0 (Windows NT 10.0; WOW64; rv:48.0) Gecko/20100101 Firefox/48.0"
            cRequest.KeepAlive = True '寿命
            cRequest.Proxy = Nothing '不使用代理,缩短打开时间
            cRequest.CookieContainer = New System.Net.CookieContainer '定义cookie容器
            cRequest.CookieContainer.SetCookies(LotteryScraper.get参数.GetPageUri, CookieHeader) '前一个页面访问后产生的cookies赋值给ie容器
            ' Set before BeginGetResponse because the callback may run at once and compares its
            ' request with PendingRequest.
            PendingRequest = cRequest
            cRequest.BeginGetResponse(AddressOf OnGetResponse, cRequest)
        Catch ex As Exception
            strMsg = strMsg & vbNewLine & "访问地址异常:" & LotteryScraper.get参数.GetPageUri.AbsoluteUri & vbNewLine & ex.Message & vbNewLine
            cRequest.Abort()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as FetchPageWithCookies but for a form POST, using the post参数
    ''' fields instead. Its wait is 10 seconds and does not check stopxc, so only a page or the
    ''' timeout ends it.
    ''' </summary>
    Private Function FetchPostPageWithCookies(ByVal RefPageURI As System.Uri, ByRef Cookies As String, ByVal PostPageURI As System.Uri, ByVal PostMsg As String, ByVal 代理IP As String) As String

        LotteryScraper.post参数.RefPageUri = RefPageURI
        LotteryScraper.post参数.Cookies = Cookies
        LotteryScraper.post参数.PostPageUri = PostPageURI
        LotteryScraper.post参数.PostMsg = PostMsg
        LotteryScraper.post参数.Proxy = 代理IP
        Net.ServicePointManager.DefaultConnectionLimit = 10000
        FetchedPage = ""

        Dim myThread As New System.Threading.Thread(AddressOf Me.SendPostRequest)
        Dim myWatch As New System.Diagnostics.Stopwatch

        myThread.IsBackground = True
        myThread.Start()
        myWatch.Restart()
        ' The request itself may run for 20 seconds. A response that comes after this 10-second
        ' wait is dropped once PendingRequest is cleared below.
        Do While FetchedPage = "" And myWatch.ElapsedMilliseconds < 10000
            System.Windows.Forms.Application.DoEvents()
        Loop
        myWatch.Stop()
        myThread.Abort()
        PendingRequest = Nothing
        Return FetchedPage
    End Function

    ''' <summary>
    ''' Writes the form body synchronously on the worker thread, then waits for the response
    ''' asynchronously through OnPostResponse.
    ''' </summary>
    Private Sub SendPostRequest()
        System.GC.Collect()
        Dim cRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(LotteryScraper.post参数.PostPageUri)
        Try
            cRequest.Method = "POST"
            cRequest.Accept = "text/htmlapplication/xhtml+xmlapplication/xmlq=0.9," '可接受的内容类型
            cRequest.Headers("Accept-Language") = "zh-cn" '可接受语言
            cRequest.Timeout = 20000
            cRequest.ReadWriteTimeout = cRequest.Timeout
            cRequest.Headers.Set("Pragma", "no-cache")
            cRequest.Referer = LotteryScraper.post参数.RefPageUri.AbsoluteUri
            cRequest.ContentType = "application/x-www-form-urlencoded"
            cRequest.UserAgent = "Mozilla/6.0 (Windows NT 10.0; WOW64; rv:48.0) Gecko/20100101 Firefox/48.0" '模拟火狐浏览器
            cRequest.KeepAlive = True '寿命
            cRequest.Proxy = Nothing '不使用代理,缩短打开时间
            cRequest.CookieContainer = New System.Net.CookieContainer '定义cookie容器
            cRequest.CookieContainer.SetCookies(LotteryScraper.post参数.PostPageUri, CookieHeader) '前一个页面访问后产生的cookies赋值给ie容器

            ' The direct connection set above is replaced only when a proxy string was given.
            ' Nothing and "" both leave the request without a proxy.
            If Not LotteryScraper.post参数.Proxy Is Nothing AndAlso Not LotteryScraper.post参数.Proxy = "" Then
                cRequest.Proxy = New WebProxy(LotteryScraper.post参数.Proxy)
            End If

            Dim PostData As Byte() = System.Text.Encoding.UTF8.GetBytes(LotteryScraper.post参数.PostMsg) '将POST字符串信息写入byte数组内
            ' ContentLength counts UTF-8 bytes, not characters. For example, "a=中" is 3 characters
            ' but 5 bytes.
            cRequest.ContentLength = PostData.Length
            Dim PostStream As System.IO.Stream = cRequest.GetRequestStream
            PostStream.Write(PostData, 0, PostData.Length) '数组写入流
            PostStream.Close()
            PendingRequest = cRequest
            cRequest.BeginGetResponse(AddressOf OnPostResponse, cRequest)
        Catch ex As Exception
            cRequest.Abort()
        End Try
    End Sub

    ''' <summary>
    ''' Takes the request from AsyncState and ignores it unless it is still the pending one. If
    ''' EndGetResponse throws, as it does for error status codes, FetchedPage stays "" and the
    ''' caller keeps waiting until its timeout.
    ''' </summary>
    Private Sub OnGetResponse(ByVal ar As IAsyncResult)

        Dim cRequest As System.Net.HttpWebRequest = TryCast(ar.AsyncState, System.Net.HttpWebRequest)
        Dim cResponse As System.Net.HttpWebResponse
        ' A response that its fetch no longer waits for is dropped, so it cannot answer a later fetch.
        If cRequest IsNot PendingRequest Then cRequest.Abort() : Return

        Try
            cResponse = TryCast(cRequest.EndGetResponse(ar), System.Net.HttpWebResponse)
        Catch ex As Exception
            FetchedPage = ""
            cRequest.Abort()
            Return
        End Try

        ' Decodes the body with PageEncoding, not with the charset the server declares.
        Dim myStreamReader As New StreamReader(cResponse.GetResponseStream, PageEncoding)

        Try
            If ar Is Nothing Then
                Exit Sub
            End If
            FetchedPage = myStreamReader.ReadToEnd
            ' Keeps the cookies now held for the GET URI, written with no space after each
            ' semicolon. SendGetRequest and SendPostRequest then load them into the next request's
            ' container.
            CookieHeader = cRequest.CookieContainer.GetCookieHeader(LotteryScraper.get参数.GetPageUri) '获取当前页面cookie
            CookieHeader = CookieHeader.Replace("; ", ";") '去掉cookies的空格
            cRequest.Abort()
            cResponse.Close()
            myStreamReader.Close()
        Catch ex As Exception
            cRequest.Abort()
            cResponse.Close()
            myStreamReader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Works like OnGetResponse, but it leaves CookieHeader unchanged, so cookies set by a POST
    ''' response are not carried into later requests.
    ''' </summary>
    Private Sub OnPostResponse(ByVal ar As IAsyncResult)

        Dim cRequest As System.Net.HttpWebRequest = TryCast(ar.AsyncState, System.Net.HttpWebRequest)
        Dim cResponse As System.Net.HttpWebResponse
        ' A response that its fetch no longer waits for is dropped, so it cannot answer a later fetch.
        If cRequest IsNot PendingRequest Then cRequest.Abort() : Return

        Try
            cResponse = TryCast(cRequest.EndGetResponse(ar), System.Net.HttpWebResponse)
        Catch ex As Exception
            FetchedPage = ""
            cRequest.Abort()
            Return
        End Try

        Dim myStreamReader As New StreamReader(cResponse.GetResponseStream, PageEncoding)

        Try
            If ar Is Nothing Then
                Exit Sub
            End If
            FetchedPage = myStreamReader.ReadToEnd '读取返回的所有信息
            cRequest.Abort()
            cResponse.Close()
            myStreamReader.Close()
        Catch ex As Exception
            cRequest.Abort()
            cResponse.Close()
            myStreamReader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the cookie string the system keeps for url through InternetGetCookieEx. The first call
    ''' uses a 256-character buffer. If it fails, one more call is made with a buffer sized from
    ''' size as the first call left it. Nothing is returned when both calls fail.
    ''' </summary>
    Private Shared Function ReadInternetCookie(ByVal url As String) As String
        Dim size As Integer = 256 ' Safe default, as we can re-size it if need be.

        Dim sb As New StringBuilder(size)

        If Not InternetGetCookieEx(url, Nothing, sb, size, &H2000, IntPtr.Zero) Then

            If size < 0 Then
                Return Nothing
            End If

            sb = New StringBuilder(size)
            If Not InternetGetCookieEx(url, Nothing, sb, size, &H2000, IntPtr.Zero) Then
                Return Nothing
            End If
        End If

        ' Removes the spaces after semicolons, the same form that OnGetResponse gives
        ' CookieHeader.
        Return sb.ToString().Replace("; ", ";")
    End Function

    ''' <summary>
    ''' Saves the whole container with BinaryFormatter, and File.Create first empties any existing
    ''' file. A serialization error is only written to the console and leaves an empty or partial
    ''' file, while errors from File.Create reach the caller.
    ''' </summary>
    Public Shared Sub WriteCookiesToDisk(ByVal fileName As String, ByVal cookieJar As CookieContainer)
        Using stream As Stream = File.Create(fileName)
            Try
                Console.Out.Write("Writing cookies to disk... ")
                Dim formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Serialize(stream, cookieJar)
                Console.Out.WriteLine("Done.")
            Catch e As Exception
                Console.Out.WriteLine("Problem writing cookies to disk: " + e.GetType().ToString())
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Reads back what WriteCookiesToDisk saved. CookieSerializationBinder limits which types may
    ''' be created. A missing file, bad data or a refused type all give a new empty container
    ''' instead of an exception.
    ''' </summary>
    Public Shared Function ReadCookiesFromDisk(ByVal fileName As String) As CookieContainer
        Try
            Using stream As Stream = File.Open(fileName, FileMode.Open)
                Console.Out.Write("Reading cookies from disk... ")
                Dim formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Binder = New CookieSerializationBinder()
                Console.Out.WriteLine("Done.")
                Return DirectCast(formatter.Deserialize(stream), CookieContainer)
            End Using
        Catch e As Exception
            Console.Out.WriteLine("Problem reading cookies from disk: " + e.GetType().ToString())
            Return New CookieContainer()
        End Try
    End Function

    ' Only lets the types that make up a cookie container through deserialization.
    Private Class CookieSerializationBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' A type passes only if both tests hold. Its assembly name must start with "System," or
        ''' "mscorlib,", and the comma keeps out an assembly such as "System.Data,". Its type name
        ''' must be in System.Net, be a non-generic System.Collections type, or be one of the few
        ''' named types. For example, System.Net.Cookie passes, but
        ''' System.Collections.Generic.List`1 throws, and ReadCookiesFromDisk turns that into an
        ''' empty container.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim fromFramework As Boolean = assemblyName IsNot Nothing AndAlso
                (assemblyName.StartsWith("System,") OrElse assemblyName.StartsWith("mscorlib,"))
            Dim allowedType As Boolean = typeName IsNot Nothing AndAlso
                (typeName.StartsWith("System.Net.") OrElse
                 (typeName.StartsWith("System.Collections.") AndAlso Not typeName.StartsWith("System.Collections.Generic.")) OrElse
                 typeName = "System.Uri" OrElse typeName = "System.Object" OrElse typeName = "System.Object[]" OrElse
                 typeName = "System.Globalization.CompareInfo" OrElse
                 typeName = "System.String[]" OrElse typeName = "System.Int32[]")
            If fromFramework AndAlso allowedType Then
                Return Type.GetType(typeName & ", " & assemblyName)
            End If
            Throw New System.Runtime.Serialization.SerializationException("Type not allowed: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Uses the UTF-16 bytes of EncryptKey as both the DES key and the IV. DES needs exactly 8
    ''' bytes, so the key must be 4 characters, or creating the encryptor throws. The text is also
    ''' encoded as UTF-16, and the result is returned as Base64.
    ''' </summary>
    Public Function Encrypt(ByVal str As String, ByVal EncryptKey As String) As String
        Dim byKey() As Byte = Nothing '密钥 
        Dim inputByteArray() As Byte
        byKey = System.Text.Encoding.Unicode.GetBytes(EncryptKey) '获取密钥 
        inputByteArray = Encoding.Unicode.GetBytes(str)
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider '实例化加密类 
        Dim ms As New System.IO.MemoryStream '实例化内存流 
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(byKey, byKey), System.Security.Cryptography.CryptoStreamMode.Write)
        '将数据压入加密流
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        ' Writes the last, padded block into ms. Without this call the final block would be
        ' missing from the output. A 3-character input is 6 bytes, which pads to one 8-byte block,
        ' or 12 Base64 characters.
        cs.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    ''' <summary>
    ''' Reverses Encrypt and needs the same 4-character key. Input that is not Base64 throws
    ''' FormatException. A wrong key usually fails the padding check at FlushFinalBlock.
    ''' </summary>
    Public Function Decrypt(ByVal str As String, ByVal EncryptKey As String) As String
        Dim byKey() As Byte = Nothing '密钥 
        Dim inputByteArray() As Byte
        byKey = Text.Encoding.Unicode.GetBytes(EncryptKey) '获取密钥 
        inputByteArray = Convert.FromBase64String(str) '将传过来的字符串还原为正常格式 
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider '实例化解密类 
        Dim ms As New System.IO.MemoryStream '实例化内存流 
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(byKey, byKey), _
        System.Security.Cryptography.CryptoStreamMode.Write) '定义一个加密流，方法为解密，将解密数据流定向到内存流 
        cs.Write(inputByteArray, 0, inputByteArray.Length) '写入已解密的数据流 
        cs.FlushFinalBlock()
        Return Encoding.Unicode.GetString(ms.ToArray) '返回还原后的字符串 
    End Function

End Class
