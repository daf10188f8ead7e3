' Stand-in for every server the program talks to: the config/ad server, the statistics counter,
' the nine search engines and the pages they link to. It is an HTTP proxy on 127.0.0.1 that
' answers everything itself and forwards nothing.
' Run: mono StubServer.exe <dataDir> <pfxFile> [port]   (port 8877 by default, PFX password empty)
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Web

Module Stub
    Dim DataDir As String
    Dim Cert As X509Certificate2
    ' corpus.txt lines: status|address|title|text
    Dim Corpus As New List(Of String())
    ' The hosts reached over https, all named in the server certificate.
    Dim TlsHosts() As String = {"config-main.example", "stats.example", "www.baidu.com", "www.sogou.com", "www.so.com", "www.google.com", "www.bing.com", "search.yahoo.com", "www.search.com"}

    Sub Main(ByVal args() As String)
        DataDir = args(0)
        Cert = New X509Certificate2(args(1), "")
        Dim port As Integer = 8877
        If args.Length > 2 Then port = CInt(args(2))
        For Each l As String In File.ReadAllLines(Path.Combine(DataDir, "corpus.txt"))
            If l <> "" AndAlso Not l.StartsWith("#") Then Corpus.Add(l.Split("|"c))
        Next
        Dim lis As New TcpListener(IPAddress.Loopback, port)
        lis.Start()
        Log("listening on 127.0.0.1:" & port)
        Do
            Dim t As New Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start(lis.AcceptTcpClient())
        Loop
    End Sub

    Sub Log(ByVal s As String)
        Console.WriteLine(s)
        Console.Out.Flush()
    End Sub

    ' One request per connection. https comes as CONNECT, then TLS, then a request with a relative path.
    Sub Serve(ByVal o As Object)
        Dim c As TcpClient = o
        Dim s As Stream = c.GetStream()
        Dim url As String = ""
        Try
            Dim w() As String = ReadLine1(s)
            url = w(1)
            If w(0) = "CONNECT" Then
                Dim host As String = w(1).Split(":"c)(0).ToLower()
                ' A real proxy would tunnel a CONNECT to any host; here a host outside TlsHosts
                ' gets 502 and the connection is closed.
                If Array.IndexOf(TlsHosts, host) < 0 Then
                    Send(s, "CONNECT", url, 502, "", "not served here")
                    Exit Try
                End If
                Dim ok() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                s.Write(ok, 0, ok.Length)
                Dim ssl As New SslStream(s)
                ' TLS ends here with the single certificate from the PFX file, so a client sees
                ' that certificate and not the real site's. A real proxy passes the encrypted
                ' bytes through untouched.
                ssl.AuthenticateAsServer(Cert)
                s = ssl
                w = ReadLine1(s)
                url = "https://" & host & w(1)
            End If
            Answer(s, w(0), url)
        Catch ex As Exception
            Log("error " & url & ": " & ex.Message)
        Finally
            s.Close()
            c.Close()
        End Try
    End Sub

    ' Reads the request head up to the blank line and returns the words of its first line.
    Function ReadLine1(ByVal s As Stream) As String()
        Dim sb As New StringBuilder
        ' Only the head is read: a request body is never consumed and plays no part in the answer.
        Do Until sb.ToString.EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Throw New IOException("connection closed")
            sb.Append(ChrW(b))
        Loop
        Return sb.ToString.Split(New String() {vbCrLf}, StringSplitOptions.None)(0).Split(" "c)
    End Function

    Sub Answer(ByVal s As Stream, ByVal method As String, ByVal url As String)
        Dim u As New Uri(url)
        Dim q As Specialized.NameValueCollection = HttpUtility.ParseQueryString(u.Query)
        Dim p As String = u.AbsolutePath
        Dim code As Integer = 200, ct As String = "", body As String = "", extra As String = ""
        Select Case u.Host
            Case "config-main.example"
                ' Files of the data folder: /appset/raw/master/<name>
                Dim n As String = Path.GetFileName(p)
                Dim f As String = Path.Combine(DataDir, n)
                If p = "/appset/raw/master/" & n AndAlso File.Exists(f) Then
                    body = File.ReadAllText(f)
                    If f.EndsWith(".xml") Or f.EndsWith(".php") Then ct = "text/xml"
                Else
                    code = 404 : body = "not found"
                End If
            Case "stats.example"
                If p = "/appset/tj.html" Then
                    Log("tj: " & u.Query.TrimStart("?"c))
                    body = "<html><body>counted</body></html>"
                Else
                    code = 404 : body = "not found"
                End If
            Case "www.baidu.com", "www.sogou.com", "www.so.com", "www.google.com", "www.bing.com", "search.yahoo.com", "www.search.com"
                Select Case u.Host & p
                    Case "www.baidu.com/link"
                        code = 302 : extra = "Location: " & q("url") & vbCrLf : body = "moved"
                    Case "www.sogou.com/link"
                        body = "<html><body><a href=""" & HttpUtility.HtmlAttributeEncode(q("url")) & """ id=""redirect_url"">next</a></body></html>"
                    Case Else
                        body = Results(u.Host & p, q)
                        If body Is Nothing Then code = 404 : body = "not found"
                End Select
            Case Else
                ' The corpus pages: a host named in the corpus answers 404 for other paths.
                code = 502 : body = "not served here"
                For Each e As String() In Corpus
                    Dim a As New Uri(e(1))
                    If a.Host = u.Host Then code = 404 : body = "not found"
                    If a.AbsoluteUri = u.AbsoluteUri Then
                        code = 200
                        body = "<html><head><meta charset=""utf-8""><title>" & e(2) & "</title></head><body><h1>" & e(2) & "</h1><p>" & e(3) & "</p></body></html>"
                        Select Case e(0)
                            Case "404" : code = 404 : body = "not found"
                            Case "403" : If method = "HEAD" Then code = 403
                            Case "slow" : Thread.Sleep(6000)
                        End Select
                        Exit For
                    End If
                Next
        End Select
        Send(s, method, url, code, ct, body, extra)
    End Sub

    ' An engine's result page: ten corpus hits from the requested one on, in that engine's markup.
    ' In the formats {0} is the title, {1} the text, {2} the address and {3} the address url-encoded.
    Function Results(ByVal hp As String, ByVal q As Specialized.NameValueCollection) As String
        Dim k As String, n As Integer, f As String
        Select Case hp
            Case "www.baidu.com/s" ' pn: 0-based offset
                k = q("wd") : n = Val(q("pn"))
                f = "<h3 class=""t""><a href=""http://www.baidu.com/link?url={3}"" target=""_blank"">{0}</a></h3><div class=""c-abstract"">{1}</div>"
            Case "www.bing.com/search" ' first: 1-based index
                k = q("q") : n = Val(q("first")) - 1
                f = "<h2><a target=""_blank"" href=""{2}"">{0}</a></h2><div class=""b_caption""><p>{1}</p></div>"
            Case "www.search.com/web" ' page: page number from 1
                k = q("q") : n = (Val(q("page")) - 1) * 10
                f = "<div><h3 class=""web-result-title""><a href=""https://www.search.com/click?surl={3}&pingUrl=X"">{0}</a></h3><p class=""web-result-description "">{1}</p></div>"
            Case "search.yahoo.com/search" ' b: 1-based index
                k = q("p") : n = Val(q("b")) - 1
                f = "<h3 class=""title""><a href=""https://search.yahoo.com/r/_ylt=X/RV=2/RU={3}/RK=2/RS=X-"" target=""_blank"">{0}</a></h3><p class=""lh-16"">{1}</p>"
            Case "www.so.com/s" ' pn: page number from 1
                k = q("q") : n = (Val(q("pn")) - 1) * 10
                f = "<h3 class=""res-title""><a href=""{2}"">{0}</a></h3><p class=""res-desc"">{1}</p>"
            Case "www.sogou.com/sogou" ' page: page number from 1
                k = q("query") : n = (Val(q("page")) - 1) * 10
                f = "<h3 class=""pt""><a href=""https://www.sogou.com/link?url={3}"" target=""_blank"">{0}</a></h3><p class=""str_info"">{1}</p>"
            Case "www.google.com/search" ' start: 0-based offset
                k = q("q") : n = Val(q("start"))
                f = "<h3 class=""r""><a href=""/url?q={2}&amp;sa=U&amp;ved=X"">{0}</a></h3><span class=""st"">{1}</span>"
            Case Else
                Return Nothing
        End Select
        If n < 0 Then n = 0
        Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""><title>" & HttpUtility.HtmlEncode(k) & "</title></head><body>" & vbLf)
        Dim i As Integer = 0
        For Each e As String() In Corpus
            ' Hits are the corpus lines whose title or text contain the keyword, ignoring case, in
            ' file order rather than ranked as on a real engine. An empty keyword gives a page
            ' with no hits.
            If k <> "" AndAlso (e(2).IndexOf(k, StringComparison.OrdinalIgnoreCase) >= 0 Or e(3).IndexOf(k, StringComparison.OrdinalIgnoreCase) >= 0) Then
                If i >= n And i < n + 10 Then sb.AppendFormat(f, e(2), e(3), e(1), HttpUtility.UrlEncode(e(1))).Append(vbLf)
                i += 1
            End If
        Next
        Return sb.Append("</body></html>").ToString
    End Function

    Sub Send(ByVal s As Stream, ByVal method As String, ByVal url As String, ByVal code As Integer, ByVal ct As String, ByVal body As String, Optional ByVal extra As String = "")
        If ct = "" Then ct = IIf(body.StartsWith("<"), "text/html", "text/plain")
        Dim b() As Byte = Encoding.UTF8.GetBytes(body)
        Dim h() As Byte = Encoding.UTF8.GetBytes("HTTP/1.1 " & code & " " & HttpWorkerRequest.GetStatusDescription(code) & vbCrLf & extra &
            "Content-Type: " & ct & "; charset=utf-8" & vbCrLf & "Content-Length: " & b.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(h, 0, h.Length)
        If method <> "HEAD" Then s.Write(b, 0, b.Length)
        s.Flush()
        Log(method & " " & url & " " & code)
    End Sub
End Module
