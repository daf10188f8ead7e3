' Collects search results for one keyword from one engine over a range of result pages and reports
' each result through events. CheckUrls asks GetSoUrlList for each page, which builds the engine's
' query URL, downloads the page and pulls out url, text and info fields with an engine-specific
' regex. Each result's link is then cleaned by FillUrl, resolved by GetRealUrl and, depending on
' M_Set.DieUrlTreatWay, checked for reachability before ThDoIng is raised. WebS, KeyWords,
' PageI_start and PageI_end must be set before CheckUrls runs. After the last page it raises
' ThComplete and aborts the current thread, so it is meant to run on a thread of its own.
Imports System.Text.RegularExpressions
Public Class AQGetTureUrl
    '按关键词获取结果信息(搜索引擎结果URL)
    Public WebS, KeyWords As String
    Public PageI_start As Integer, PageI_end As Integer
    Public ListF As String

    ''建立事件
    Public Event ThComplete(ByVal WebS As String, ByVal Ok As Boolean)
    ''建立事件
    Public Event ThDoIng(ByVal Stime As String, ByVal WebS As String, ByVal Url As String, ByVal Text As String, ByVal Info As String)


    ''执行获取
    Public Sub CheckUrls()
        Dim i As Integer = 0
        ''获取列表-解读成URL-生成事件。
        For i = PageI_start To PageI_end

            ' The format wraps each capture in url, text and info tags so that the split below can
            ' recover all three fields from one list entry.
            Dim urls As ArrayList = GetSoUrlList(WebS, KeyWords, i, "<url>[url]</url><text>[<f>text]</text><info>[<f>info]</info>")
            For Each url As String In urls
                '处理真实的URL
                Dim au As String = "", tt As String = "", ai As String = ""
                ' Only the first match is read; an entry without all three tag pairs gives an
                ' empty collection, and Item(0) then throws, with nothing here to catch it.
                Dim mc As MatchCollection = Regex.Matches(url, "<url>(?<url>[\s\S]*?)</url><text>(?<text>[\s\S]*?)</text><info>(?<info>[\s\S]*?)</info>")
                au = mc.Item(0).Groups("url").Value
                tt = mc.Item(0).Groups("text").Value
                ai = mc.Item(0).Groups("info").Value
                mc = Nothing


                ''url处理下。
                au = FillUrl(WebS, au)

                au = GetRealUrl(WebS, au)

                ''是否需要死链检查
                If M_Set.DieUrlTreatWay = 0 Then


                    ' With no check the time slot is empty and the resolved URL is reported as is.
                    RaiseEvent ThDoIng("", WebS, au, tt, ai)

                Else

                    ' Each entry in this array runs one check and raises one event, so a result is
                    ' reported once per listed method.
                    Dim tmpwaylist() As String = {"way3"}
                    Dim stopwatch As New Stopwatch

                    For waynum As Int16 = 0 To tmpwaylist.Length - 1
                        stopwatch.Start()
                        Dim RealUrl As String = ""
                        ' The event gets RealUrl, the URL returned by the check, not au.
                        Dim tmpbool As Boolean = AQ_NetG.CheckWebState(tmpwaylist(waynum), au, M_Set.UrlTimeOUT * 1000, RealUrl)

                        stopwatch.Stop()
                        ' The limit is UrlTimeOUT seconds times 1000; with UrlTimeOUT 5, 5200 ms
                        ' elapsed shows "超时", and 830 ms shows "830ms".
                        Dim timeOK As Int32 = CInt(stopwatch.ElapsedMilliseconds)

                        Dim tmpStime As String = ""
                        If timeOK > M_Set.UrlTimeOUT * 1000 Then
                            tmpStime = "超时"
                        Else
                            tmpStime = CStr(timeOK) & "ms"
                        End If

                        ' Way 1 drops results whose check failed; any other nonzero way keeps them
                        ' but wraps the title in a paragraph with class dieurl so the display can
                        ' mark them.
                        If M_Set.DieUrlTreatWay = 1 Then


                            '超时过滤
                            If tmpbool Then
                                RaiseEvent ThDoIng(tmpStime & "-", WebS, RealUrl, tt, ai)
                            End If

                        Else
                            Dim ttmp As String = tt
                            If tmpbool = False Then
                                ttmp = "<p class=dieurl>" & tt & "</p>"
                            End If

                            '超时显示为死链
                            RaiseEvent ThDoIng(tmpStime & "-", WebS, RealUrl, ttmp, ai)
                        End If
                    Next

                    stopwatch = Nothing

                End If

            Next

        Next

        ' Raised once after every page is done, always with True.
        RaiseEvent ThComplete(WebS, True)
        ''退出线程
        Threading.Thread.CurrentThread.Abort()

    End Sub


    Public Sub New()
    End Sub

    ''处理链接无HTTP的现象
    Public Function FillUrl(ByVal WebSS As String, ByVal Url As String) As String
        Select Case WebSS
            Case "baidu"
                Return Url
            Case "search"
                Dim tmpstr As String = System.Web.HttpUtility.UrlDecode(Url, System.Text.Encoding.UTF8)
                '解读
                Return AQ_RegX.AQRegXList(tmpstr, "surl=(?<url>[\s\S]*?)&pingUrl", "[url]")(0).ToString
            Case "yahoo"
                Dim tmpstr As String = System.Web.HttpUtility.UrlDecode(Url, System.Text.Encoding.UTF8)
                '解读
                Return AQ_RegX.AQRegXList(tmpstr, "/RU=(?<url>[\s\S]*?)/RK=", "[url]")(0).ToString
            Case "bing"
                Return Url
            Case "bingen"
                Return Url
            Case "S360"
                Return Url
            Case "sogou"
                Return Url
            Case "google"
                Return AQ_RegX.AQRegXList(Url, "/url\?q=(?<url>[\s\S]*?)&amp", "[url]")(0).ToString
            Case "googleen"
                If InStr(Url, "/search?") = 1 Then
                    Return "https://www.google.com" & Url
                Else
                    Return AQ_RegX.AQRegXList(Url, "/url\?q=(?<url>[\s\S]*?)(&amp|&sa=U)", "[url]")(0).ToString
                End If

            Case Else
                Return Url
        End Select

    End Function

    Public Function GetRealUrl(ByVal WebSS As String, ByVal Url As String) As String
        ' Only baidu and sogou do network work here; any failure, including a page with no
        ' redirect anchor, falls back to returning the input URL.
        Try

            Select Case WebSS
                Case "baidu"
                    Return AQ_NetG.GetRedirURL(Url, "utf-8", False)
                Case "yahoo"
                    Return Url
                Case "bing"
                    Return Url
                Case "S360"
                    Return Url
                Case "sogou"
                    '不能访问redire.aspx
                    Dim tmpstr As String = AQ_NetG.GetUrlTxt(Url, "utf-8")
                    Dim From As String = "<a href=""(?<url>\S*?)"" id=""redirect_url"""
                    Return AQ_RegX.AQRegXList(tmpstr, From, "[url]")(0).ToString
                Case "google"
                    Return Url
                Case "search"
                    Return Url
                Case Else
                    Return Url

            End Select
        Catch ex As Exception
            Return Url
        End Try

    End Function

    ''按要求获取数组的好处－直接遍历进行处理！
    Public Function GetSoUrlList(ByVal WebSS As String, ByVal Keywords As String, ByVal PageI As Integer, Optional ByVal ListF As String = "[url][<f>text][<f>info]") As ArrayList
        Dim T_Url As String = ""
        Dim From As String = ""


        ' Each pattern captures named groups url, text and info; where an engine lays out snippets
        ' in several ways, the info group appears in several alternatives so any of them fills it.
        Select Case WebSS
            Case "baidu"
                ' Page offsets differ per engine. For PageI 2, baidu gets pn=10 and bing or yahoo
                ' get 11. S360, sogou and search pass PageI as is, and google gets
                ' start=10*(PageI-1), so page 1 starts at 0.
                T_Url = "http://www.baidu.com/s?wd=" & Keywords & "&pn=" & ((PageI - 1) * 10)
                From = "<h3 class=""t[^>]*?><a[^>]*?[\s\S]*?href[\s\S]*?(['""])(?<url>[\s\S]*?)(['""])[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?(<div class=""c-abstract[^>]*?>(?<info>[\s\S]*?)</div>|<i class=""c-text-info c-text c-gap-right-small"">(?<info>[\s\S]*?)<div class=""c-tools"")"
            Case "bing"
                T_Url = "https://www.bing.com/search?q=" & Keywords & "&first=" & ((PageI - 1) * 10 + 1)
                From = "<h2><a target=""_blank"" href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h2>[\s\S]*?class=""b_caption""><p>(?<info>[\s\S]*?)</p>"
            Case "bingen"
                T_Url = "https://www.bing.com/search?q=" & Keywords & "&first=" & ((PageI - 1) * 10 + 1) & "&ensearch=1"
                From = "<h2><a target=""_blank"" href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h2>[\s\S]*?<p>(?<info>[\s\S]*?)</p>"
            Case "search"
                T_Url = "https://www.search.com/web?q=" & Keywords & "&page=" & PageI
                From = "<h3 class=""[^<]*?<a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?<p class=""web-result-description "">(?<info>[\s\S]*?)</div>"
            Case "yahoo"
                T_Url = "https://search.yahoo.com/search?p=" & Keywords & "&b=" & ((PageI - 1) * 10 + 1)
                From = "<h3 class=""[^<]*?<a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?<p class=""lh-16""[^>]*?>(?<info>[\s\S]*?)</p>"
            Case "S360"
                T_Url = "https://www.so.com/s?q=" & Keywords & "&pn=" & PageI
                From = "<h3[\s]*class=""[^<]*?<a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?(<p class=""res-desc"">(?<info>[\s\S]*?)</p>|<div class=""cont"">(?<info>[\s\S]*?)</div>|<p class=""mh-more"">(?<info>[\s\S]*?)</p>)"
            Case "sogou"
                T_Url = "https://www.sogou.com/sogou?query=" & Keywords & "&pid=YOUR_SOGOU_PID&page=" & PageI
                ' The opening quote is captured as bg and the link must close with the same quote;
                ' the trailing lookahead stops each match at the next h3 or at the end of the
                ' body, so one result's snippet does not run into the next.
                From = "<h3 class=""[pv][^>]*?>(?:(?!<a\b)[\s\S])*<a[^>]*?href=(?<bg>['""""]?)(?<url>[^'""""\s>]+)\k<bg>[^>]*>(?<text>(?:(?!</?a\b)[\s\S])*)</a>[\s\S]*?</h3>[\s\S]*?((<p class=""str_info"">(?<info>[\s\S]*?)</p>|<div class=""ft"" id=""cacheresult_summary([\s\S]*?)[^>]*>(?<info>[\s\S]*?)</div>|<div class=""str_time"">(?<info>[\s\S]*?)</div>|<table class=""fig-tv-table"">(?<info>[\s\S]*?)</table>|<div class=""vr-box-border"">(?<info>[\s\S]*?)</div>|<div class=""str_info_div"">(?<info>[\s\S]*?)</div>|<div class=""str-box-v4"">(?<info>[\s\S]*?)</div>|<div class=""str-text-info"">(?<info>[\s\S]*?)</div>))[\s\S]*?((?=</body>)|(?=<h3))"
            Case "google"
                T_Url = "http://www.google.com/search?hl=zh-CN&newwindow=1&gbv=1&q=" & Keywords & "&start=" & 10 * (PageI - 1)
                From = "<h3 class=""r""><a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?<span class=""st"">(?<info>[\s\S]*?)</span>"
            Case "googleen"
                T_Url = "http://www.google.com/search?hl=en&newwindow=1&gbv=1&q=" & Keywords & "&start=" & 10 * (PageI - 1)
                From = "<h3 class=""r""><a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a></h3>[\s\S]*?<span class=""st"">(?<info>[\s\S]*?)</span>"
        End Select

        ' Every engine's page is read as UTF-8; T_Url and From stay empty for an engine name
        ' outside the cases above.
        Dim tmpstr As String = AQ_NetG.GetUrlTxt(T_Url, "utf-8")
        ' Each match is formatted with ListF into one string of the returned list.
        Dim tmparr As ArrayList = AQ_RegX.AQRegXList(tmpstr, From, ListF)
        Return tmparr
    End Function

End Class
