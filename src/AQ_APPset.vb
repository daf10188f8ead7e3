' Sets up the main form's title and content panels at startup and refreshes them on a timer.
' ADLoad names the app, titles the form, adds a 200 by 200 browser named WebTjj, and arms two
' timers that share TAD_Tick and are told apart by Tag. The load timer fires once after 100 ms: it
' exits if the server check fails, otherwise it fills the panels, starts the refresh timer at the
' server's interval and runs LoadFirstDo. LoadFirstDo looks up WebTjj by name, so ADLoad must have
' run first.
Imports System.Web
Module AQ_APPset


    Dim TAdLoad As New Timer
    Dim TAdFresh As New Timer

    Dim Myappname As String = "ObsaLio"
    Dim myappver As String = "1.0"

    Public WebSodex As String = "about:blank"
    Public Sub LoadFirstDo()
        Dim url_first As String = ""
        AQ_AD.GetUrlTxtFromADServer("url_first", url_first, False)
        FrmMain.WebSoRes.Navigate(url_first)

        Dim str As String = AQ_AD.GetUrlTxtFromADServer("url_sodex", "", True)
        WebSodex = AQ_AD.GetRandLine(str, "T")

        Dim WebTjj As WebBrowser = FrmMain.Controls("WebTjj")
        WebTjj.Navigate(AQ_AD.Url_tj)
        ' The stamp changes each day, so comparing it with the saved one shows the pop message
        ' once per day and then stores today's stamp.
        Dim TodayNumber As Integer = Format(Now(), "yyyyddMM")
        Dim SavedNumber As Integer = 0

        ' If the node is missing or unreadable, today's stamp is written but SavedNumber stays 0, so
        ' the daily notice still shows on a first run.
        Try
            ' InnerText is converted to Integer implicitly; a missing node or non-numeric text
            ' lands in the Catch.
            SavedNumber = XmlHH.XMLHelper.GetXmlNodeByXpath(M_Set.SetFile, M_Set.RootxPath & "/datenumber").InnerText
        Catch ex As Exception

            XmlHH.XMLHelper.CreateOrUpdateXmlNodeByXPath(M_Set.SetFile, M_Set.RootxPath, "datenumber", TodayNumber)

        End Try
        If TodayNumber <> SavedNumber Then
            AQ_AD.LoadPopMsg(FrmMain)
            XmlHH.XMLHelper.CreateOrUpdateXmlNodeByXPath(M_Set.SetFile, M_Set.RootxPath, "datenumber", TodayNumber)

        End If

    End Sub


    Public Sub AdShower()
        If AQ_AD.Ad_show Then

            ' Four slots, indexes 0 to 3, one per ad button.
            Dim bttns(3) As String

            bttns(0) = "adt0"
            bttns(1) = "adt1"
            bttns(2) = "adt2"
            bttns(3) = "adt3"
            AQ_AD.FillAd2(FrmMain, AQ_AD.Url_ad_txt, bttns, Nothing)

            ''给文本帮助
            AQ_AD.FillAd2(FrmMain, AQ_AD.Url_ad_txt, {"THelp"}, {"help"})

            FrmMain.Text = AQ_AD.GetRandLine(AQ_AD.Url_title_txt, "T")

            ' The click handlers go on at the first fill only, before TAdFresh runs: its ticks
            ' call this again.
            If Not TAdFresh.Enabled Then
                AddHandler FrmMain.adt0.Click, New System.EventHandler(AddressOf AQ_AD.ADAction)
                AddHandler FrmMain.adt1.Click, New System.EventHandler(AddressOf AQ_AD.ADAction)
                AddHandler FrmMain.adt2.Click, New System.EventHandler(AddressOf AQ_AD.ADAction)
                AddHandler FrmMain.adt3.Click, New System.EventHandler(AddressOf AQ_AD.ADAction)

                AddHandler FrmMain.THelp.Click, New System.EventHandler(AddressOf AQ_AD.ADAction)
            End If


        End If
    End Sub

    ''定时过程处理
    Public Sub ADLoad(Optional ByVal Sender As Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)

        AQ_AD.AppName = Myappname
        AQ_AD.AppVer = myappver

        Try
            ' Called without a sender, as at startup, it works on FrmMain.
            If Sender Is Nothing Then Sender = FrmMain
            '程序设置标题
            Dim frm As Form = CType(Sender, Form)
            frm.Text = "Nx搜索能手（聚合9种搜索引擎;过滤广告;检测打开速度;自适应剔除死链）"
            ''导航统计器建立！
            Dim WebTjj As New WebBrowser
            With WebTjj
                .Name = "WebTjj"
                .ScriptErrorsSuppressed = True
                .BringToFront()
                .Width = 200
                .Height = 200
                .Left = 10
                .Top = 10
            End With
            frm.Controls.Add(WebTjj)

        Catch ex As Exception

        End Try

        ' Both are Windows Forms timers, so their ticks and the network work in them run on the UI
        ' thread.
        With TAdLoad
            .Tag = "TAdLoad"
            .Enabled = True
            .Interval = 100
            AddHandler .Tick, AddressOf TAD_Tick
        End With

        With TAdFresh
            .Tag = "TAdFresh"
            .Enabled = False
            .Interval = 6000
            AddHandler .Tick, AddressOf TAD_Tick
        End With

    End Sub


    Public Sub TAD_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Both tags are strings, so the case match is a string comparison.
        Select Case CType(sender, Timer).Tag
            Case TAdLoad.Tag
                ''加载广告

                TAdLoad.Enabled = False
                Try
                    ''再加载
                    ' '先检查服务器可用性
                    Dim ServerOk As Boolean = AQ_AD.CheckAdServer
                    If ServerOk = False Then
                        MsgBox("尊贵的用户您好：" & vbCrLf & "我们的服务依赖于网络" & vbCrLf & "很可惜的是" & vbCrLf & "你的网络或我们的服务器出现了故障" & vbCrLf & "我们只能暂别这美好。")
                        System.Environment.Exit(0)
                    End If
                    ''加载广告
                    AdShower()
                    ' The server-given interval replaces the 6000 ms set in ADLoad.
                    TAdFresh.Interval = AQ_AD.Ad_fresh
                    ' Enabling this timer here also keeps AdShower from adding the click handlers
                    ' again on later refreshes.
                    TAdFresh.Enabled = True
                    LoadFirstDo()
                Catch ex As Exception

                End Try


            Case TAdFresh.Tag
                ' Errors are swallowed so one failed refresh leaves the timer running for the next
                ' tick.
                Try
                    ''更新广告
                    AdShower()

                Catch ex As Exception

                End Try

        End Select
    End Sub


End Module
