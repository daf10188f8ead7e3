Imports System.Web
''' <summary>One test a job, through the program's own forms.</summary>
Public Class JobTests
    Const Base As String = "https://config-main.example/appset/raw/master/"

    ''' <summary>Engines named in AddSoRes calls, in WebSArr order.</summary>
    Shared Function EnginesOf(ByVal hits As List(Of String())) As String()
        ' The result follows WebSArr order, not the order the hits came in, so the asserts can
        ' compare against fixed arrays however the engines' answers interleave.
        Return M_Set.WebSArr.Where(Function(w) hits.Any(Function(h) h(0) = w)).ToArray
    End Function

    ''' <summary>
    ''' Nothing leaves WebSoSet as it stands, so a mask set through the forms is kept, while the
    ''' other two settings are reset on every call.
    ''' </summary>
    Shared Sub QuickSearch(ByVal mask As Boolean())
        If mask IsNot Nothing Then M_Set.WebSoSet = mask
        M_Set.DieUrlTreatWay = 0
        M_Set.WebPstep = 1
    End Sub

    <Fact>
    Sub Start_ReadsTheConfigServerFillsTheAdsAndOpensTheFirstPage()
        Ui.Run(Sub()
                   Ui.Started()
                   Assert.True(AQ_AD.AdServerOK)
                   Assert.Equal(Base & "so.html", AQ_APPset.WebSodex)
                   ' Every ad item and the help item must carry an address in the config server's
                   ' folder, which the stub answers from its data folder.
                   For Each ad As ToolStripItem In {Program.Forms.FrmMain.adt0, Program.Forms.FrmMain.adt1, Program.Forms.FrmMain.adt2, Program.Forms.FrmMain.adt3, Program.Forms.FrmMain.THelp}
                       Assert.StartsWith(Base, ad.Tag.ToString)
                   Next
                   Assert.Equal(Base & "first.html", Ui.StartPage)
                   ' WebTjj is looked up by name among the form's controls. Its page must be
                   ' exactly the stats address from the ad data, on the stub's stats.example host.
                   Dim Tjj As WebBrowser = Program.Forms.FrmMain.Controls("WebTjj")
                   Assert.Equal(AQ_AD.Url_tj, Tjj.Document.Url.ToString)
                   Assert.StartsWith("http://stats.example/", AQ_AD.Url_tj)
                   Assert.Equal(AQ_GSoHtm.FrmMainName, Program.Forms.FrmMain.Text)
                   ' The ad refresh fills the ads again but adds no second click handler.
                   AQ_APPset.AdShower()
                   ' Reads ToolStripItem's private static ClickEvent key and the component's
                   ' private Events list by reflection, so the handlers attached to adt0's Click
                   ' can be counted.
                   Dim key = GetType(ToolStripItem).GetField("ClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
                   Dim events As ComponentModel.EventHandlerList = GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Program.Forms.FrmMain.adt0)
                   ' After AdShower has filled the ads a second time, exactly one handler may
                   ' remain.
                   Assert.Single(events(key).GetInvocationList)
                   ' An older data file without needup is read to its end.
                   AQ_AD.AppVer = "0.9"
                   Assert.True(AQ_AD.CheckAdServer())
                   Assert.True(AQ_AD.Ad_show)
                   AQ_AD.AppVer = "1.0" : AQ_AD.CheckAdServer()
               End Sub)
    End Sub

    <Fact>
    Sub Search_ShowsTheHitsOfTheEnabledEnginesOnTheResultsPage()
        Ui.Run(Sub()
                   Ui.Started()
                   ' The mask follows set.xml's engine order (baidu, sogou, S360, google,
                   ' googleen, bing, bingen, yahoo, search), so indexes 0, 1, 2 and 5 give the
                   ' four engines asserted below.
                   QuickSearch({True, True, True, False, False, True, False, False, False})
                   Program.Forms.FrmMain.TSoTxt.Text = "web"
                   Dim lines = Ui.Scripts(Sub() Program.Forms.FrmMain.TButSo.PerformClick())
                   Assert.Contains(lines, Function(l) l.Contains("ClearPn()"))
                   Assert.Contains(lines, Function(l) l.Contains("SetTitle(""web"")"))
                   Assert.Contains(lines, Function(l) l.Contains("AddSoPage("))
                   Dim hits = Ui.Hits(lines)
                   Assert.Equal({"baidu", "sogou", "S360", "bing"}, EnginesOf(hits))
                   ' 40 is four engines times the ten hits at most that the stub puts on one
                   ' result page.
                   Assert.Equal(40, hits.Count)
                   ' Each hit address must be a corpus page on a .example host. The engines' own
                   ' link and redirect addresses in the stub's markup do not match this pattern.
                   Assert.All(hits, Sub(h) Assert.Matches("^http://[\w.-]+\.example/", h(1)))
                   Assert.Equal(Base & "so.html?keyword=web", Program.Forms.FrmMain.WebSoRes.Document.Url.ToString)
               End Sub)
    End Sub

    <Fact>
    Sub NextBatch_AsksThePagesAfterTheFirstBatch_ANewKeywordStartsAgain()
        Ui.Run(Sub()
                   Ui.Started()
                   QuickSearch({False, False, True, False, False, False, False, False, False})
                   Program.Forms.FrmMain.TSoTxt.Text = "WEB"
                   Dim first = Ui.Scripts(AddressOf Program.Forms.FrmMain.DoTh)
                   Dim second = Ui.Scripts(AddressOf Program.Forms.FrmMain.DoTh)
                   Assert.DoesNotContain(second, Function(l) l.Contains("ClearPn()"))
                   Assert.Contains(second, Function(l) l.Contains("AddSoPage("))
                   Dim urls1 = Ui.Hits(first).Select(Function(h) h(1)).ToList
                   Dim urls2 = Ui.Hits(second).Select(Function(h) h(1)).ToList
                   ' The stub maps so.com's page pn to matches (pn-1)*10 through (pn-1)*10+9. Two
                   ' full, disjoint lists of ten therefore mean the second batch asked a later
                   ' page, for example pn=2 giving matches 10 to 19.
                   Assert.Equal(10, urls1.Count)
                   Assert.Equal(10, urls2.Count)
                   Assert.Empty(urls1.Intersect(urls2))
                   ' "Web" differs from "WEB" only in case. The stub's match ignores case, so the
                   ' first ten addresses return, while the ClearPn line shows the program took it
                   ' as a new keyword.
                   Program.Forms.FrmMain.TSoTxt.Text = "Web"
                   Dim other = Ui.Scripts(AddressOf Program.Forms.FrmMain.DoTh)
                   Assert.Contains(other, Function(l) l.Contains("ClearPn()"))
                   Assert.Equal(urls1, Ui.Hits(other).Select(Function(h) h(1)).ToList)
               End Sub)
    End Sub

    <Fact>
    Sub SettingsDialog_SaveThenReloadCarriesTheSettingsThroughSetXml()
        Ui.Run(Sub()
                   Ui.Started()
                   Program.Forms.FrmSet.Show()
                   Program.Forms.FrmSet.CKbaidu.Checked = False
                   Program.Forms.FrmSet.CKyahoo.Checked = True
                   ' Index 4 shows "5", which the reload must turn back into a WebPstep of 5.
                   Program.Forms.FrmSet.CbPn.SelectedIndex = 4
                   Program.Forms.FrmSet.TOut.Text = "7"
                   Program.Forms.FrmSet.CbDieUrl.SelectedIndex = 2
                   ' What 保存配置 does, without its MsgBox.
                   Program.Forms.FrmSet.CK2SetXML()
                   M_Set.UpdateSetXML()
                   Program.Forms.FrmSet.CKbaidu.Checked = True
                   Program.Forms.FrmSet.CKyahoo.Checked = False
                   ' These values and the cleared mask differ from what was saved, so every assert
                   ' after the reload proves the value came back from set.xml.
                   M_Set.WebPstep = 1 : M_Set.UrlTimeOUT = 1 : M_Set.DieUrlTreatWay = 0
                   M_Set.WebSoSet = New Boolean(8) {}
                   ' What 重载配置 does.
                   M_Set.LoadSetXML()
                   Program.Forms.FrmSet.LoadSetXML2CK()
                   Assert.False(Program.Forms.FrmSet.CKbaidu.Checked)
                   Assert.True(Program.Forms.FrmSet.CKyahoo.Checked)
                   ' Index 7 is yahoo in set.xml's engine order.
                   Assert.True(M_Set.WebSoSet(7))
                   Assert.Equal("5", Program.Forms.FrmSet.CbPn.Text)
                   Assert.Equal(5, M_Set.WebPstep)
                   Assert.Equal("7", Program.Forms.FrmSet.TOut.Text)
                   Assert.Equal(2, Program.Forms.FrmSet.CbDieUrl.SelectedIndex)
                   ' Reads set.xml directly, so the timeout is checked in the file and not only on
                   ' the form.
                   Assert.Equal("7", XmlHH.XMLHelper.GetXmlNodeByXpath(M_Set.SetFile, "/ObsaLio/urltimeout").InnerText)
               End Sub)
    End Sub

    <Fact>
    Sub TestTool_ShowsPageSourceAndRedirectTarget()
        Ui.Run(Sub()
                   Ui.Started()
                   Program.Forms.FrmSet.Show()
                   Program.Forms.FrmSet.ToolStripButton2.PerformClick()
                   Assert.True(Program.Forms.FrmTxt.Visible)
                   Program.Forms.FrmTxt.Turl.Text = Base & "first.html"
                   Program.Forms.FrmTxt.ToolStripButton1.PerformClick()
                   Assert.Contains("</html>", Program.Forms.FrmTxt.RichTextBox1.Text)
                   ' The stub's baidu /link answers 302 with the url parameter as Location. The
                   ' tool must therefore show the decoded target.
                   Program.Forms.FrmTxt.Turl.Text = "http://www.baidu.com/link?url=" & HttpUtility.UrlEncode("http://docs.example/target")
                   Program.Forms.FrmTxt.ToolStripButton2.PerformClick()
                   Assert.Equal("http://docs.example/target", Program.Forms.FrmTxt.RichTextBox1.Text)
               End Sub)
    End Sub

    <Fact>
    Sub EngineMask_ButSetCheckDecidesWhichEnginesASearchAsks()
        Ui.Run(Sub()
                   Ui.Started()
                   QuickSearch(Nothing)
                   ' Digits 5 and 8 are set, which in set.xml's engine order are bing and search,
                   ' the engines asserted below.
                   Program.Forms.FrmMain.TxtCheck.Text = "000001001"
                   Program.Forms.FrmMain.Button1.PerformClick()
                   Assert.True(Program.Forms.FrmSet.CKbing.Checked)
                   Assert.False(Program.Forms.FrmSet.CKbaidu.Checked)
                   Program.Forms.FrmMain.TSoTxt.Text = "weB"
                   Dim hits = Ui.Hits(Ui.Scripts(AddressOf Program.Forms.FrmMain.DoTh))
                   Assert.Equal({"bing", "search"}, EnginesOf(hits))
               End Sub)
    End Sub

    <Fact>
    Sub Nxso_TakesKeywordAndMaskAndKeepsSetXml()
        Ui.Run(Sub()
                   Ui.Started()
                   Assert.Equal("a,bc", Ui.StartKeyword)
                   Assert.Equal({False, False, True, False, False, False, False, False, False}, Ui.StartMask)
               End Sub)
        ' The program itself, started with the address, keeps set.xml as it was.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "obsalio-nxso")
        IO.Directory.CreateDirectory(dir)
        ' The program and its two side files run from a temporary folder, so it reads and writes
        ' its own set.xml there.
        For Each f In {"ObsaLio.exe", "agent.txt", "mono-webkit.dll"}
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), IO.Path.Combine(dir, f), True)
        Next
        Dim SetXml = IO.Path.Combine(dir, "set.xml")
        ' The file turns on sogou, S360, bing and yahoo, while the address below asks ck=101. An
        ' unchanged file therefore shows that starting with the address wrote nothing back, even
        ' though a mask arrived. The datenumber is today in yyyyddMM.
        IO.File.WriteAllText(SetXml, "<ObsaLio><SearchEngine><baidu>False</baidu><sogou>True</sogou><S360>True</S360><google>False</google><googleen>False</googleen><bing>True</bing><bingen>False</bingen><yahoo>True</yahoo><search>False</search></SearchEngine><WebPstep>2</WebPstep><datenumber>" & Format(Now, "yyyyddMM") & "</datenumber><urltimeout>4</urltimeout><dieurltreatway>2</dieurltreatway></ObsaLio>")
        Dim before = IO.File.ReadAllText(SetXml)
        Dim p = Process.Start(New ProcessStartInfo("mono", "ObsaLio.exe ""nxso://txt=abc&ck=101&b=1&e=2&""") With {.WorkingDirectory = dir, .UseShellExecute = False})
        ' An argument that is no nxso:// address is passed over.
        Dim q = Process.Start(New ProcessStartInfo("mono", "ObsaLio.exe hello") With {.WorkingDirectory = dir, .UseShellExecute = False})
        Threading.Thread.Sleep(10000) ' long past FrmMain_Load and the config server's first read
        ' Both copies must still be running, so neither argument made the program exit or crash.
        Assert.False(p.HasExited)
        Assert.False(q.HasExited)
        p.Kill() : q.Kill()
        Assert.Equal(before, IO.File.ReadAllText(SetXml))
    End Sub
End Class
