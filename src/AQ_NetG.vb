' Fetches web pages over HTTP(S) with HttpWebRequest and returns their text, and probes whether a
' URL answers and where its redirects lead. The page fetchers differ mainly in how they choose a
' text encoding: the Content-Type charset, a "charset=" found in the body, or a UTF-8 first pass
' followed by a re-decode. GetUrlTxt and GetUrlTxt2 install CheckValidationResult as the
' process-wide ServicePointManager certificate callback before their request, and GetUrlTxt sets
' it back to Nothing after a successful read. Many steps call Application.DoEvents so the Windows
' Forms message loop keeps running during blocking downloads. GetWebCode relies on GetByDiv2 to
' cut the charset value out of the page.
Imports System.Net
Imports System.IO
Imports System.Net.Security
Imports System.Web
Imports System.Text
Imports System.Uri

Module AQ_NetG

    ''' <summary>
    ''' Accepts a server certificate only when the platform reported no SSL policy errors, so a name
    ''' mismatch, chain error or missing certificate makes the HTTPS request fail.
    ''' </summary>
    Public Function CheckValidationResult(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal errors As System.Net.Security.SslPolicyErrors) As Boolean
        Return errors = System.Net.Security.SslPolicyErrors.None
    End Function


    ''' <summary>
    ''' 获取网页源代码.
    ''' </summary>
    Public Function GetUrlTxt(ByVal URL As String, Optional ByVal Code As String = "utf-8") As String
        ' Any exception makes the function return the literal "err", so callers detect failure by
        ' comparing with that string. This covers a failed connection, a timeout, an error status
        ' (GetResponse throws WebException for 4xx/5xx) and an unknown encoding name.
        Try
            ' ServicePointManager is shared by every request in the process; the reset to Nothing
            ' further down runs only when no exception occurs.
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
            Dim myRequest As Net.HttpWebRequest = CType(Net.WebRequest.Create(URL), Net.HttpWebRequest)
            With myRequest
                .AllowAutoRedirect = True
                .Accept = "*/*"
                .UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; WOW64; Trident/7.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; .NET4.0C; .NET4.0E)"
                .KeepAlive = True
                ' In milliseconds: 60000 allows 60 seconds to obtain the response.
                .Timeout = 60000
                .Method = "GET"
            End With
            Dim myResponse As Net.HttpWebResponse = CType(myRequest.GetResponse(), Net.HttpWebResponse)
            Application.DoEvents()
            ' The charset in the Content-Type header overrides the Code argument. For "text/html;
            ' charset=gbk", Code becomes "gbk": what follows "charset=" up to a ';', without quotes.
            Dim htmlCode As String = myResponse.Headers("content-type") '得到当前网页的charset，有的网站可能不规范啊
            If htmlCode IsNot Nothing Then
                Dim i As Integer = htmlCode.IndexOf("charset=")
                If i <> -1 Then
                    Code = htmlCode.Substring(i + 8).Split(";")(0).Trim(""""c, " "c)
                End If
            End If
            Dim myReader As IO.StreamReader
            ' An empty Code, such as one taken from a header ending in "charset=", uses
            ' StreamReader's default UTF-8 with byte-order-mark detection.
            If Code = "" Then
                myReader = New IO.StreamReader(myResponse.GetResponseStream())
            Else
                ' GetEncoding throws for a name the platform does not know, which lands in the
                ' Catch and yields "err".
                myReader = New IO.StreamReader(myResponse.GetResponseStream(), System.Text.Encoding.GetEncoding(Code))
            End If
            Application.DoEvents()
            Dim sHtml As String = myReader.ReadToEnd()
            myReader.Close()
            myReader = Nothing
            ServicePointManager.ServerCertificateValidationCallback = Nothing
            myRequest = Nothing
            Return sHtml
        Catch ex As Exception
            Return "err"
        End Try

    End Function

    '读取其他编码的代码
    Public Function GetUrlTxt2(ByVal HttpUrl As String) As String

        ' Ncharset holds the encoding name, taken from the header first and then from the body. It
        ' stays Nothing when neither gives a usable quoted value.
        Dim Ncharset As String = Nothing
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing

        ' Only the request phase and the read loop are guarded. Their failures return "错误:" plus
        ' the exception message instead of throwing.
        Try
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CheckValidationResult)
            request = CType(WebRequest.Create(HttpUrl), HttpWebRequest)
            request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; WOW64; Trident/7.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; .NET4.0C; .NET4.0E)"
            request.Referer = HttpUrl
            request.KeepAlive = True
            ' 6000 ms is six seconds, a tenth of GetUrlTxt's timeout.
            request.Timeout = 6000
            request.Method = "GET"
            response = CType(request.GetResponse(), HttpWebResponse)
            Application.DoEvents()
        Catch ex As Exception
            response = Nothing
            request = Nothing
            Return "错误:" & ex.Message
        End Try

        Application.DoEvents()
        Dim Rcharset As String = response.Headers("content-type") '得到当前网页的charset，有的网站可能不规范啊
        If Rcharset IsNot Nothing Then
            Dim i As Integer = Rcharset.IndexOf("charset=")
            If i <> -1 Then
                ' Everything after "charset=" is kept untrimmed. For "text/html; charset=gbk; x"
                ' this gives "gbk; x", which GetEncoding rejects, so the catch below falls back to
                ' Encoding.Default.
                Ncharset = Rcharset.Substring(i + 8)
            End If
        End If
        Application.DoEvents()

        ' The body is buffered whole so it can be decoded twice: once as ASCII to look for a
        ' charset, then with the chosen encoding.
        Dim ms As New MemoryStream()
        ' A VB array bound of 1024 gives 1025 bytes, indices 0 to 1024.
        Dim buffer(1024) As Byte
        Dim st As Stream = response.GetResponseStream()
        Dim read As Integer = st.Read(buffer,
        0, buffer.Length)

        Try
            ' Stream.Read returns 0 only at the end of the stream, which ends the loop.
            Do While read > 0
                ms.Write(buffer, 0, read)
                read = st.Read(buffer, 0, buffer.Length)
                Application.DoEvents()
            Loop

        Catch ex As IOException
            response.Close()
            Return "错误:" & ex.Message
        End Try


        ' The body is sniffed only when the Content-Type header carried no charset.
        If Ncharset Is Nothing Then

            ms.Seek(0, SeekOrigin.Begin)
            Application.DoEvents()
            Dim myReader As StreamReader
            ' ASCII is enough to find "charset=" and common encoding names; non-ASCII bytes decode
            ' as '?' and do not shift the search.
            myReader = New StreamReader(ms, System.Text.Encoding.ASCII)
            Dim Thecode As String = myReader.ReadToEnd()
            If Thecode IsNot Nothing Then
                ' This finds the first "charset=" anywhere in the page, not only inside a meta
                ' tag.
                Dim i As Integer = Thecode.IndexOf("charset=")
                Dim d As Integer = -1
                If i <> -1 Then '说明meta中有charset
                    ' In the unquoted form content="text/html; charset=utf-8", d is already the
                    ' closing quote of the attribute. j then points at 'u', the substring is
                    ' utf-8" and Trim drops the quote.
                    d = Thecode.IndexOf("""", i)
                    ' A quote right after '=' opens the value, so the next one closes it.
                    If d = i + 8 Then d = Thecode.IndexOf("""", d + 1)
                    ' With no quote anywhere after "charset=", d is -1 and Ncharset stays Nothing,
                    ' so Encoding.Default is used below.
                    If d <> -1 Then '说明charset=后面有双引号，如charset="gb2312"
                        ' k includes the closing quote, which Trim then strips along with '>' and
                        ' an opening quote. For charset="gb2312", j points after '=' and the
                        ' substring "gb2312" becomes gb2312.
                        Dim j As Integer = i + 8, k As Integer = d - j + 1
                        Ncharset = Thecode.Substring(j, k)
                        Ncharset = Ncharset.Trim(Chr(62), Chr(34))
                    End If
                Else '说明meta中无charset，默认为gb2312
                    ' A page with no "charset=" at all is decoded as gb2312.
                    Ncharset = "gb2312"
                End If
            End If

        End If
        Application.DoEvents()
        Dim myencode As Encoding = Nothing
        If Ncharset Is Nothing Then
            myencode = System.Text.Encoding.Default
        Else
            Try
                myencode = System.Text.Encoding.GetEncoding(Ncharset)
                Application.DoEvents()
            Catch ex As Exception
                myencode = System.Text.Encoding.Default
            End Try

        End If
        ' The stream is rewound because the sniffing reader left the position at the end.
        ms.Seek(0, SeekOrigin.Begin)

        Dim myReader2 As StreamReader
        myReader2 = New StreamReader(ms, myencode)
        Dim Strhtml As String = myReader2.ReadToEnd()
        Application.DoEvents()
        ms.Close()
        ms = Nothing
        st.Close()
        st = Nothing
        myencode = Nothing
        request = Nothing
        response.Close()
        myReader2.Close()
        myReader2 = Nothing
        response = Nothing

        Return Strhtml
    End Function

    ''' <summary>
    ''' There is no Try here, so network failures and error statuses propagate to the caller. The
    ''' timeout is 300000 ms (five minutes), the certificate callback is not touched, and the body
    ''' is read with StreamReader's default UTF-8/BOM detection regardless of headers.
    ''' </summary>
    Public Function GetUrlTxt3(ByVal URL As String) As String
        Dim strHtml As String
        Dim myRequest As Net.HttpWebRequest = CType(Net.WebRequest.Create(URL), Net.HttpWebRequest)
        With myRequest
            .AllowAutoRedirect = True
            .Accept = "*/*"
            .KeepAlive = True
            .Timeout = 300000
            .Method = "GET"
        End With
        Dim myResponse As Net.HttpWebResponse = CType(myRequest.GetResponse(), Net.HttpWebResponse)
        Dim myReader As IO.StreamReader
        myReader = New IO.StreamReader(myResponse.GetResponseStream())
        strHtml = myReader.ReadToEnd()
        ' Closing the reader also closes the response stream under it.
        myReader.Close()
        Return strHtml
    End Function

    Public Function GetWebCode(ByVal strURL As String) As String
        Dim strHtml, charset As String


        Dim myuri As System.Uri = New Uri(strURL)
        Dim byteData(0) As Byte

        Dim myQueue As New Queue(Of Byte)                   '保存一个网页所有的字节


        Dim request As HttpWebRequest = CType(WebRequest.Create(myuri), HttpWebRequest)

        ' The string converts to a Date under the current culture. The request then carries an
        ' If-Modified-Since header with that fixed old date.
        Dim testDate As Date = "1990-09-21 00:00:00"
        request.IfModifiedSince = testDate

        request.Method = "GET"
        ' 7000 ms, seven seconds.
        request.Timeout = 7000      '7秒的超时时间    
        Dim myresponse As HttpWebResponse
        Try
            myresponse = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            Debug.Print("weberror")
            ' A failed request returns the same placeholder title markup as an empty page does
            ' further down.
            Return "<title>no thing found</title>"
        End Try
        Dim mystream As Stream = myresponse.GetResponseStream() '获取网页的字节流

        ' CanRead stays True after the last byte, so the loop ends through the Catch. At end of
        ' stream ReadByte returns the Integer -1, and its conversion to Byte for the Queue(Of
        ' Byte) throws an overflow exception under VB's default integer checking.
        While (mystream.CanRead = True)
            Try
                myQueue.Enqueue(mystream.ReadByte)
            Catch ex As Exception
                Debug.Print("read error")
                Exit While
            End Try

        End While
        ' An empty body gives Count 0, and ReDim to -1 makes an empty array, which decodes to ""
        ' and so returns the placeholder.
        ReDim byteData(myQueue.Count - 1)                   '设置byteData数组的大小

        For i As Integer = 0 To myQueue.Count - 1
            byteData(i) = myQueue.Dequeue                   '逐一得到每个数组元素，把整个队列输出到byteData数组
        Next

        ' This first UTF-8 decode serves only as text to search for the charset; it is kept as the
        ' result when no other encoding is chosen.
        strHtml = System.Text.Encoding.GetEncoding("UTF-8").GetString(byteData)           '将byteData转化为string，用UTF-8编码转化为string可避免乱码


        ' For <meta charset="gbk">, GetByDiv2 starts the value at the opening quote and searches
        ' for the closing quote one character later, returning "gbk with a leading quote. Replace
        ' then removes it, leaving gbk.
        charset = Replace(GetByDiv2(strHtml, "charset=", """"), """", "")                   '获取charset
        If charset = "" Then
            If myresponse.CharacterSet = "" Then
                strHtml = System.Text.Encoding.GetEncoding("UTF-8").GetString(byteData)
            Else
                ' An unknown name in the response's CharacterSet is not caught here and propagates
                ' to the caller.
                strHtml = System.Text.Encoding.GetEncoding(myresponse.CharacterSet).GetString(byteData) '如果未获取charset信息，则用myresponse获得的charset转化
            End If

        Else
            ' An unrecognised charset name keeps the UTF-8 text decoded above.
            Try
                strHtml = System.Text.Encoding.GetEncoding(charset).GetString(byteData)
            Catch ex As Exception
            End Try

        End If
        Debug.Print(charset)

        ' Assigning to the function name sets the return value; the check below may still replace
        ' it.
        GetWebCode = strHtml
        If strHtml = "" Then
            GetWebCode = "<title>no thing found</title>"
        End If
        request = Nothing
        myresponse.Close()
        myresponse = Nothing
    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object. It uses 1-based InStr and Mid to
    ''' take the text between the first divBegin and the next divEnd. The divEnd search starts one
    ''' character past the value start, so a divEnd directly after divBegin is kept as the value's
    ''' first character.
    ''' </summary>
    Public Function GetByDiv2(ByVal code As String, ByVal divBegin As String, ByVal divEnd As String)
        'divend可以是一个变量，如何找到第一个divBegin开始到第一个divEnd的字符
        Dim divBbegin, divEend As Integer
        Dim divBeginLen As Integer = Len(divBegin)
        ' With no divBegin in code, the result is "".
        If InStr(1, code, divBegin) = 0 Then
            Return ""
        End If
        divBbegin = InStr(1, code, divBegin) + divBeginLen
        divEend = InStr(divBbegin + 1, code, divEnd)
        ' When no divEnd follows divBegin, the result is "" as well.
        If divEend = 0 Then
            Return ""
        End If
        Return Mid(code, divBbegin, divEend - divBbegin)
    End Function

    ''' <summary>
    ''' With auto-redirect off (the default), a 3xx response is returned as is and its Location
    ''' header gives the target. When redirects are followed, the final response normally has no
    ''' Location and Nothing is returned. Exceptions from GetResponse propagate.
    ''' </summary>
    Public Function GetRedirURL(ByVal Url As String, Optional ByVal Code As String = "utf-8", Optional ByVal AllowAutoRedir As Boolean = False) As String
        Dim Req As Net.HttpWebRequest = CType(Net.WebRequest.Create(Url), Net.HttpWebRequest)
        With Req
            .AllowAutoRedirect = AllowAutoRedir
            .Accept = "*/*"
            .Headers.Add("Accept-Language", "zh-cn,zh,en")
            ' The body is never read, so the gzip request only affects what the server sends.
            .Headers.Add("Accept-Encoding", "gzip")
            .KeepAlive = True
            .Timeout = 60000
            .Method = "GET"
        End With
        Dim Resp As Net.HttpWebResponse = CType(Req.GetResponse(), Net.HttpWebResponse)

        ' Header lookup ignores case and yields Nothing when the header is absent.
        Dim Loca As String = Resp.Headers("location") '执行跳转后是新地址，没跳转是Nothing
        If Req IsNot Nothing Then
            Req.Abort()
            Req = Nothing
        End If

        If Resp IsNot Nothing Then
            Resp.Close()
            Req = Nothing
        End If

        Return Loca
    End Function

    ''' <summary>
    ''' Random.Next's upper bound is exclusive, so the index runs from 0 to Length-1. An empty array
    ''' makes strArr(0) throw. Each call creates its own Random.
    ''' </summary>
    Public Function GetAgent(ByVal strArr As String()) As String

        Dim Generator As New Random
        Dim i As Integer = Generator.Next(0, strArr.Length)      '返回随机数
        Return strArr(i)
    End Function

    ''' <summary>
    ''' Way selects one of four probes; any other value returns False. RealURl receives the final
    ''' URL only in "ckHEAD" and "way3".
    ''' </summary>
    Public Function CheckWebState(ByVal Way As String, ByVal Url As String, Optional ByVal Timeout As Integer = 10000, Optional ByRef RealURl As String = "") As Boolean

        Dim Result As Boolean = False

        Select Case Way
            Case "ckHEAD"
                Dim request As System.Net.HttpWebRequest = Nothing
                ' Re_Code is a String: -1 is stored as "-1" and the status code as its digits, and
                ' the comparison with 200 converts back. Any exception leaves "-1", and since
                ' GetResponse throws on error statuses, only a 200 answer gives True.
                Dim Re_Code As String = -1
                Try
                    ' A non-HTTP scheme yields a request that cannot be assigned to
                    ' HttpWebRequest. The resulting exception is caught, so the probe returns
                    ' False.
                    request = WebRequest.CreateDefault(New Uri(Url)) 'Uri
                    request.Method = "HEAD"
                    request.Timeout = Timeout
                    Dim response As System.Net.HttpWebResponse = request.GetResponse
                    Re_Code = Convert.ToInt32(response.StatusCode)
                    ' ResponseUri is the address after any redirects that were followed.
                    RealURl = response.ResponseUri.ToString        'url经过重定向后为新地址
                Catch ex As Exception
                Finally
                    If request IsNot Nothing Then
                        request.Abort()
                        request = Nothing
                    End If
                End Try
                If Re_Code = 200 Then
                    Result = True
                End If
            Case "way1"
                Dim req As System.Net.HttpWebRequest
                Dim resp As System.Net.HttpWebResponse
                Try
                    req = WebRequest.Create(Url)
                    req.Timeout = Timeout
                    ' Redirects are not followed, so a 301 or 302 answer is not OK and gives
                    ' False. This probe uses GET, the default method.
                    req.AllowAutoRedirect = False
                    resp = req.GetResponse()
                    If resp.StatusCode = HttpStatusCode.OK Then
                        Result = True
                    End If
                    resp.Close()
                Catch ex As Exception
                    Result = False
                End Try
            Case "way2"
                Dim thrUri As Uri = Nothing
                Try
                    thrUri = New Uri(Url)
                Catch
                    Return False
                End Try
                Dim result2 As Boolean = False
                Dim request As HttpWebRequest = TryCast(WebRequest.Create(thrUri), HttpWebRequest)
                request.Method = "HEAD"
                request.Timeout = Timeout
                Try
                    Dim response As HttpWebResponse = TryCast(request.GetResponse(), HttpWebResponse)
                    If HttpStatusCode.OK = response.StatusCode Then
                        result2 = True
                    End If
                    response.Close()
                Catch ex As WebException
                    Try
                        ' Any HTTP error status other than 404, such as 403 or 500, counts as
                        ' reachable. Without a response (DNS failure, timeout), TryCast gives
                        ' Nothing and reading StatusCode throws, so the inner Catch decides from
                        ' ex.Status.
                        result2 = Not (TryCast(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound)

                    Catch
                        result2 = ex.Status = WebExceptionStatus.Success
                    End Try
                End Try
                Result = result2

            Case "way3"
                Dim Realurl1 As String = "FALSE"
                Try
                    Dim wReq As WebRequest = Net.WebRequest.Create(Url)
                    wReq.Timeout = Timeout
                    wReq.Method = "HEAD"
                    Dim wResp As WebResponse = wReq.GetResponse()
                    Realurl1 = wResp.ResponseUri.ToString
                    wResp.Close()
                    wReq.Abort()
                    RealURl = Realurl1
                    Result = True
                Catch ex As Exception

                    Try
                        ' Any successful answer already returned True above. On an error response,
                        ' only 403 and 405 still count as reachable. A non-WebException or a
                        ' missing response makes these casts throw, which gives False.
                        Dim Re_Code As Integer = Convert.ToInt32(CType(CType(ex, WebException).Response, HttpWebResponse).StatusCode)
                        RealURl = CType(CType(ex, WebException).Response, HttpWebResponse).ResponseUri.ToString
                        If New Integer() {405, 403}.Contains(Re_Code) Then
                            Result = True
                        Else
                            Result = False
                        End If

                    Catch ex1 As Exception
                        Result = False
                    End Try

                Finally
                    ' When nothing set RealURl, the caller gets the input URL back.
                    If RealURl = "" Then
                        RealURl = Url
                    End If
                End Try
        End Select

        Return Result

    End Function

    ''' <summary>
    ''' Under On Error Resume Next a failing statement is skipped. If GetResponse fails, wResp stays
    ''' Nothing, the next lines fail too, and the string "FALSE" is returned instead of the final
    ''' URL of a redirect-following GET with an 8 s timeout.
    ''' </summary>
    Public Function UrlEnable(ByVal originalAddress As String) As String
        Dim RealURl As String = "FALSE"
        On Error Resume Next
        Dim wReq As WebRequest = Net.WebRequest.Create(originalAddress)
        wReq.Timeout = 8000
        Dim wResp As WebResponse = wReq.GetResponse()
        RealURl = wResp.ResponseUri.ToString
        wResp.Close()
        wReq.Abort()
        Return RealURl
    End Function

    ''' <summary>
    ''' Works like UrlEnable, but sends a HEAD request with a 10 s timeout and returns "FALSE" on
    ''' failure.
    ''' </summary>
    Public Function GetBaiDuRealUrl(ByVal originalAddress As String) As String
        Dim RealURl As String = "FALSE"
        On Error Resume Next
        Dim wReq As WebRequest = Net.WebRequest.Create(originalAddress)
        wReq.Method = "HEAD"
        wReq.Timeout = 10000
        Dim wResp As WebResponse = wReq.GetResponse()
        RealURl = wResp.ResponseUri.ToString
        wResp.Close()
        wReq.Abort()
        Return RealURl
    End Function



End Module
