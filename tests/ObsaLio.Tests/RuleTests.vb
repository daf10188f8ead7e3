Imports System.Collections.Concurrent
''' <summary>The rules the jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Runs once per engine name. Each case asks for page 1 of the "web" search, expects ten links,
    ''' and every link must unwrap, through FillUrl then GetRealUrl, to a path on one of four
    ''' example hosts.
    ''' </summary>
    <Theory>
    <InlineData("baidu")> <InlineData("sogou")> <InlineData("S360")>
    <InlineData("google")> <InlineData("googleen")> <InlineData("bing")>
    <InlineData("bingen")> <InlineData("yahoo")> <InlineData("search")>
    Sub Engine_PageParsesAndEachLinkUnwrapsToItsRealAddress(ByVal engine As String)
        Dim T As New AQGetTureUrl
        Dim urls = T.GetSoUrlList(engine, "web", 1, "[url]")
        Assert.Equal(10, urls.Count)
        ' Page 1 begins with the first hit.
        Assert.Equal("http://docs.example/web/intro", T.GetRealUrl(engine, T.FillUrl(engine, urls(0))))
        For Each u As String In urls
            Assert.Matches("^http://(docs|news|blog|shop)\.example/\S+$", T.GetRealUrl(engine, T.FillUrl(engine, u)))
        Next
    End Sub

    ''' <summary>The linkcheck links answer 200, 404, 403 to HEAD, and late, in this order.</summary>
    <Theory>
    <InlineData(0, "_,_,_,_")>
    <InlineData(1, "ok,ok")>
    <InlineData(2, "ok,die,ok,die")>
    Sub DeadLinkWays_ShowDropOrMarkTheDeadLinks(ByVal way As Integer, ByVal expected As String)
        ' ThDoIng can be raised from the worker thread, not the UI thread, so the handler writes
        ' to a concurrent queue.
        Dim got As New ConcurrentQueue(Of String)
        ' Ui.Run puts the body on the shared UI thread, and Started shows the main form there only
        ' once.
        Ui.Run(Sub()
                   Ui.Started()
                   ' Both settings are set before the worker starts, so CheckUrls runs with this
                   ' way and a two-second timeout.
                   M_Set.DieUrlTreatWay = way
                   M_Set.UrlTimeOUT = 2
                   Dim T As New AQGetTureUrl With {.WebS = "S360", .KeyWords = "linkcheck", .PageI_start = 1, .PageI_end = 1}
                   ' Stime and Text are joined with "|" so that the checks below can tell the two
                   ' apart.
                   AddHandler T.ThDoIng, Sub(Stime, WebS, Url, Text, Info) got.Enqueue(Stime & "|" & Text)
                   ' The test joins the thread, so every event is already queued before the
                   ' assertions run.
                   Dim th As New Threading.Thread(AddressOf T.CheckUrls)
                   th.Start()
                   th.Join()
               End Sub)
        ' An event becomes "_" when Stime is empty, "die" when Text begins with the dieurl
        ' paragraph, and "ok" otherwise. With way 2, for example, the second and fourth links are
        ' marked dead.
        Assert.Equal(expected, String.Join(",", got.Select(Function(g) If(g.StartsWith("|"), "_", If(g.Contains("|<p class=dieurl>"), "die", "ok")))))
        ' Stime is either empty, a millisecond count followed by "ms-", or the "超时-" prefix.
        Assert.All(got, Sub(g) Assert.Matches("^(|\d+ms-|超时-)\|", g))
    End Sub

    <Fact>
    Sub AQRegXList_FillsTemplates_KRuleFallsBack_NoPlaceholderGivesWholeMatch()
        Dim txt = "<a>1</a><b>x</b> <a></a><b>y</b>"
        Dim rx = "<a>(?<a>[^<]*)</a><b>(?<b>[^<]*)</b>"
        ' The first match gives "x=1". The second match has an empty a group, so [<k,b>a] falls
        ' back to b and gives "y=y".
        Assert.Equal({"x=1", "y=y"}, AQ_RegX.AQRegXList(txt, rx, "[<f>b]=[<k,b>a]").ToArray)
        ' A template with no placeholder returns each whole match.
        Assert.Equal({"<a>1</a><b>x</b>", "<a></a><b>y</b>"}, AQ_RegX.AQRegXList(txt, rx, "all").ToArray)
    End Sub

    <Fact>
    Sub AdLines_CommentedAndFirstLinesAreSkipped_NoLeavesTheControl()
        ' Lines starting with "#" are skipped, so the prefixed "Tonly" line gives "only".
        Assert.Equal("only", AQ_AD.GetRandLine("#c" & vbLf & "#Tskip" & vbLf & "Tonly" & vbLf, "T"))
        ' Here a text whose single line matches the prefix still gives an empty string.
        Assert.Equal("", AQ_AD.GetRandLine("Tfirst", "T"))
        Dim frm As New Form
        Dim strip As New ToolStrip
        strip.Items.Add(New ToolStripButton With {.Name = "x", .Text = "old"})
        frm.Controls.Add(strip)
        frm.Controls.Add(New Button With {.Name = "y", .Text = "keep"})
        ' The commented ad0 line is ignored. The live ad0 line sets x's Text and Tag, and the ad1
        ' line, whose text is "no", leaves y unchanged.
        Dim ads = "#c" & vbLf & "#ad0http://no.example/@No" & vbLf & "ad0http://a.example/@Yes" & vbLf & "ad1http://b.example/@no" & vbLf
        Assert.True(AQ_AD.FillAd2(frm, ads, {"x", "y"}))
        Assert.Equal("Yes", strip.Items("x").Text)
        Assert.Equal("http://a.example/", strip.Items("x").Tag)
        Assert.Equal("keep", frm.Controls("y").Text)
    End Sub

    <Fact>
    Sub ReadAppV_GivesEmptyOnAnyFailure_AddBaseUrl_PrefixesRelativeNames()
        Assert.Equal("v", AQ_AD.ReadAppV("<appset><k>v</k></appset>", "/appset/k"))
        ' A missing node, malformed XML and an unreachable address all give an empty string
        ' instead of throwing.
        Assert.Equal("", AQ_AD.ReadAppV("<appset/>", "/appset/k"))
        Assert.Equal("", AQ_AD.ReadAppV("<a", "/appset/k"))
        Assert.Equal("", AQ_AD.ReadAppV("http://unserved.example/set.xml", "/appset/k"))
        ' A relative name is joined to the base with a slash, and an empty name gives the base
        ' plus a slash.
        Assert.Equal("B/ad.txt", AQ_AD.AddBaseUrl("ad.txt", "B"))
        Assert.Equal("B/", AQ_AD.AddBaseUrl("", "B"))
        ' A name that already has a scheme is kept as is, even in upper case.
        Assert.Equal("HTTPS://x.example/a", AQ_AD.AddBaseUrl("HTTPS://x.example/a", "B"))
    End Sub

    <Fact>
    Sub LoadSetXML_RebuildsAFileThatDoesNotParse()
        Ui.Run(Sub()
                   Ui.Started()
                   ' The settings file is corrupted, so the first load fails and the file is
                   ' rebuilt from current values. That is why WebPstep 6 must appear in it.
                   IO.File.WriteAllText(M_Set.SetFile, "not xml")
                   M_Set.WebPstep = 6
                   Assert.False(M_Set.LoadSetXML())
                   Assert.Equal("6", XmlHH.XMLHelper.GetXmlNodeByXpath(M_Set.SetFile, "/ObsaLio/WebPstep").InnerText)
                   Assert.True(M_Set.LoadSetXML())
               End Sub)
    End Sub

    <Fact>
    Sub CK2SetXML_FallsBackToFiveSecondsOnABadTimeout()
        Ui.Run(Sub()
                   Ui.Started()
                   Program.Forms.FrmSet.Show()
                   ' Non-numeric, negative and empty timeouts each reset UrlTimeOUT to 5, while a
                   ' valid 8 is passed through.
                   For Each bad In {"abc", "-3", ""}
                       Program.Forms.FrmSet.TOut.Text = bad
                       Program.Forms.FrmSet.CK2SetXML()
                       Assert.Equal(5, M_Set.UrlTimeOUT)
                   Next
                   Program.Forms.FrmSet.TOut.Text = "8"
                   Program.Forms.FrmSet.CK2SetXML()
                   Assert.Equal(8, M_Set.UrlTimeOUT)
               End Sub)
    End Sub

    <Fact>
    Sub GetUrlTxt_DecodesByTheCharsetHeader_AndSaysErrOnFailure()
        ' The page comes from a live server, so this test needs the network.
        Dim page = AQ_NetG.GetUrlTxt("https://config-main.example/appset/raw/master/first.html", "gbk")
        Assert.Contains("开始", page)
        ' A failed request returns the string "err" rather than throwing.
        Assert.Equal("err", AQ_NetG.GetUrlTxt("http://unserved.example/", "utf-8"))
    End Sub
End Class
