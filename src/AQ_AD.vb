' Pulls a remote XML configuration for this application, then uses it to gate startup, force
' updates and fill WinForms controls with advertisement links and text. CheckAdServer picks a
' working server and stores addresses and downloaded texts in the module fields, so it must run
' before the helpers that read those fields. Configuration values come from XPath lookups in
' ReadAppV, reached through ReadAppV2 for the per-app entry and ReadAppV3 for the data file.
' Advertisement text is parsed line by line with marker regexes, one random matching line is
' chosen per target, and a recursive control walk writes its text and tag.
Imports System.IO
Imports System.Xml

Module AQ_AD
    Private ADserverB As String = "http://ads-backup.example/appset/sexyad.php" '需要升级时的备用全路径服务器文件
    Private ADserverA As String = "https://config-main.example/appset/raw/master/sexyad.php" '需要升级时的主全路径服务器文件
    ''' <summary>
    ''' Starts at the main server; CheckAdServer switches it to the backup when the main one yields
    ''' no set entry, and the switch persists for later reads.
    ''' </summary>
    Private ADserver As String = ADserverA 'ADserverA 需要升级时的当前站址
    Public AppName As String = "webPtest" '当前应用开发名称.使用inputbox获得序号
    Public AppVer As String = "1.0" '当前应用版本
    Public AppSetUrl As String = "" '实际的应用配置文件
    Public APPIndex As String = ""
    Public AppEnable As Boolean = True '是否允许运行，默认都为允许

    Public AdServerOK As Boolean = True '默认广告服务器有效

    '配置文件内存
    Public Ad_show As Boolean = False '是否显示广告 ，为true或false
    ''' <summary>
    ''' Holds minutes only until CheckAdServer runs, which replaces it with milliseconds, so "2" in
    ''' the config becomes 2 * 1000 * 60 = 120000.
    ''' </summary>
    Public Ad_fresh As Integer = 1 '广告刷新时间,最低时间1min
    Public Url_ad As String = "" '广告的网站Url
    Public Url_ad_txt As String = "" '广告的内容
    Public Url_help As String = "" '帮助网站Url
    Public Url_comx As String = "" '动态网址Url
    Public Url_comx_txt As String = "" '动态网址值
    Public Url_update As String = "" '更新程序的Url
    Public Url_title As String = "" '标题的Url
    Public Url_title_txt As String = "" '标题的Url
    Public NeedUp As Boolean = False '需要更新吗
    ''' <summary>
    ''' Built once when the module is first used, then rebuilt by CheckAdServer from the config's
    ''' url_tj base with the same query fields.
    ''' </summary>
    Public Url_tj As String = "http://stats.example/appset/index.html?a=app&v=1.0&u=" & GetMacAdd() & "&t=" & CreatRanS(4) '推荐参数
    Public AdFreshT As Integer = 0    '下次更新时间
    Public Url_base As String = ""    'AppSet数据文件

    ''' <summary>运行时检测远程服务器各种情况
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckAdServer() As Boolean
        ' Lookup order: the main server's entry for this AppName and AppVer, then the backup; only
        ' when both give an empty set value does startup fail.
        Dim StartOk As Boolean = True
        AppSetUrl = ReadAppV2(ADserver, "set") '读AppSet文件的Url
        '判断广告服务器是否有效
        If AppSetUrl = "" Then
            ADserver = ADserverB '使用备用机
            AppSetUrl = ReadAppV2(ADserver, "set") '读AppSet文件的Url
            If AppSetUrl = "" Then
                StartOk = False
            End If
        End If
        ' Mirrors the result so later code can check server availability without repeating the
        ' lookups.
        AdServerOK = StartOk
        If StartOk Then
            '读远程广告服务器的文件内容s可否运行
            Dim AppsetXML = GetUrlTxt(ADserver, "utf-8")
            APPIndex = ReadAppV2(AppsetXML, "index")
            ' The node text goes through Visual Basic's implicit string-to-Boolean conversion.
            AppEnable = ReadAppV2(AppsetXML, "enable")
            If Not AppEnable Then
                MsgBox(ReadAppV2(AppsetXML, "enable_info"))
                ' Opening the index page is limited to absolute http or https addresses by
                ' IsWebUrl.
                If IsWebUrl(APPIndex) Then Process.Start(APPIndex)
                Application.Exit()
            End If

            '读远程数据文件
            Dim AppsetXMLx = GetUrlTxt(AppSetUrl, "utf-8")
            ' A missing needup or ad_show node reads as False.
            Boolean.TryParse(ReadAppV3(AppsetXMLx, "needup"), NeedUp)
            ' Url_base must be read before any AddBaseUrl call below, since relative entries are
            ' joined to it; Url_update is resolved before the NeedUp check so the update page can
            ' be opened.
            Url_base = ReadAppV3(AppsetXMLx, "url_base")
            Url_update = AddBaseUrl(ReadAppV3(AppsetXMLx, "url_update"), Url_base)
            If NeedUp Then
                MsgBox(ReadAppV3(AppsetXMLx, "up_info"))
                If IsWebUrl(Url_update) Then Process.Start(Url_update)
                Application.Exit()
            End If
            Url_title = ReadAppV3(AppsetXMLx, "url_title")
            ' Takes the raw node text with no base address joined, unlike the other url entries.
            Url_title_txt = Url_title
            Url_comx = AddBaseUrl(ReadAppV3(AppsetXMLx, "url_combx"), Url_base)
            ' Each Url_*_txt field holds the downloaded content of its resolved address, while the
            ' matching Url_* field holds only the address.
            Url_comx_txt = GetUrlTxt(Url_comx, "utf-8")
            Url_help = AddBaseUrl(ReadAppV3(AppsetXMLx, "url_help"), Url_base)
            Url_ad = AddBaseUrl(ReadAppV3(AppsetXMLx, "url_ad"), Url_base)
            Url_ad_txt = GetUrlTxt(Url_ad, "utf-8")
            ' Example: a url_tj value of B gives B?a=webPtest&v=1.0&u= followed by the MAC digits
            ' and &t= with a fresh four-letter random value.
            Url_tj = ReadAppV3(AppsetXMLx, "url_tj") & "?a=" & AppName & "&v=" & AppVer & "&u=" & GetMacAdd() & "&t=" & CreatRanS(4)
            Boolean.TryParse(ReadAppV3(AppsetXMLx, "ad_show"), Ad_show)
            Ad_fresh = CInt(ReadAppV3(AppsetXMLx, "ad_fresh")) * 1000 * 60
        End If

        Return StartOk
    End Function

    ''' <summary>从广告服务器中读取变量地址并转换成字形，如读title变量
    ''' </summary>
    ''' <param name="url_name">变量名称</param>
    ''' <returns>读到的文本内容</returns>
    ''' <remarks></remarks>
    Public Function GetUrlTxtFromADServer(ByVal url_name As String, Optional ByRef Url_Namehttp As String = "", Optional IsGetTxt As Boolean = True) As String

        ' Downloads the data file again on every call, so the result reflects the server's current
        ' content; AppSetUrl and Url_base must already be set by CheckAdServer.
        Dim AppsetXMLx = GetUrlTxt(AppSetUrl, "utf-8")
        ' The resolved address is handed back through the ByRef parameter even when IsGetTxt is
        ' False and the return value stays empty.
        Url_Namehttp = AddBaseUrl(ReadAppV3(AppsetXMLx, url_name), Url_base)
        Dim Result As String = ""
        If IsGetTxt Then
            Try
                Result = GetUrlTxt(Url_Namehttp, "utf-8")
            Catch ex As Exception
                Result = ""
            End Try
        End If

        Return Result
    End Function

    ''' <summary>检测给出的地址，是否带了http头，否则添加,为兼容本地和在线文件
    ''' </summary>
    ''' <param name="Urls">可能不带的全地址</param>
    ''' <returns>全地址</returns>
    ''' <remarks></remarks>
    Public Function AddBaseUrl(ByVal Urls As String, ByVal BaseUrl As String) As String
        ' Only the first four characters are checked, case-insensitively, so anything beginning
        ' "http", including "https", is kept as is.
        Dim zf As String = Left(Urls, 4)

        If LCase(zf) <> "http" Then
            ' Example: "ad.txt" with base B becomes "B/ad.txt"; an empty entry becomes B followed
            ' by a slash.
            Urls = BaseUrl & "/" & Urls
        End If

        Return Urls
    End Function

    ''' <summary>读取本地或在线xml工作表ad2中的参数ParaName,如Url_title
    ''' </summary>
    ''' <param name="AppsetXML">工作表xml文本</param>
    ''' <param name="AppXmlV">要读的参数 </param>
    ''' <returns>字符结果</returns>
    ''' <remarks></remarks>
    Public Function ReadAppV3(ByVal Fpath As String, ByVal AppXmlV As String) As String
        Dim AppXmlpath As String
        ' Example: "url_ad" becomes "/appset/url_ad", a direct child of the root element named
        ' appset.
        AppXmlpath = "/appset/" & AppXmlV
        Return ReadAppV(Fpath, AppXmlpath)
    End Function


    ''' <summary>读取工作表Set中的参数ParaName
    ''' </summary>
    ''' <param name="AppsetXML">工作表xml文本</param>
    ''' <param name="AppXmlV">要读的参数 </param>
    ''' <returns>字符结果</returns>
    ''' <remarks></remarks>
    Public Function ReadAppV2(ByVal Fpath As String, ByVal AppXmlV As String) As String
        Dim AppXmlpath As String
        ' Example: with the defaults and "set" the path is /appset/app[@name='webPtest' and
        ' @ver='1.0']/set, so the entry must match both the name and the version attributes.
        AppXmlpath = "/appset/app[@name='" & AppName & "' and @ver='" & AppVer & "']/" & AppXmlV
        Return ReadAppV(Fpath, AppXmlpath)
    End Function

    ''' <summary>从本地或在线的工作表中，读遍历的参数，
    ''' </summary>
    ''' <param name="Fpath">本地或在线工作表</param>
    ''' <param name="AppXmlpath">需要读的Xpath</param>
    ''' <returns>读取结果,如有参数错误，返回空文本</returns>
    ''' <remarks></remarks>
    Public Function ReadAppV(ByVal Fpath As String, ByVal AppXmlpath As String) As String
        Dim AppsetText As String = ""
        Try
            Dim xmlDoc As New XmlDocument()
            ' No resolver is set, so external resources referenced by the document are not
            ' fetched.
            xmlDoc.XmlResolver = Nothing
            ' Input starting with "http" is loaded as an address, and anything else is parsed as
            ' the XML text itself; this is how CheckAdServer passes both a server address and
            ' downloaded text.
            If LCase(Fpath.Substring(0, 4)) = "http" Then
                xmlDoc.Load(Fpath)
            Else
                xmlDoc.Load(New StringReader(Fpath))
            End If
            Dim root As XmlNode = xmlDoc.DocumentElement
            Dim Akey As XmlNode = root.SelectSingleNode(AppXmlpath)
            ' A missing node leaves Akey as Nothing; that, an input shorter than four characters,
            ' or a load or parse error all end in the empty catch, so every failure returns an
            ' empty string.
            AppsetText = Akey.InnerText
            Akey = Nothing
            root = Nothing
            xmlDoc = Nothing
        Catch ex As Exception

        End Try

        Return AppsetText
    End Function


    ''' <summary>从一段文本中，读取随机行
    ''' </summary>
    ''' <param name="url">文本内容</param>
    ''' <returns>文本中的随机行</returns>
    ''' <remarks></remarks>
    Public Function GetRandLine(ByVal Urltxt As String, Optional ByVal BeginS As String = "T") As String
        Try
            ' Each match is one character other than "#", then BeginS, then the rest of that line;
            ' a "#" just before the marker excludes the line, and a marker at the very start of
            ' the text has no preceding character and is not matched.
            Dim aReg As String = "[^#]" & BeginS & "(?<txt>[^\n\r]*)[\n\r]??"
            Dim rArray As ArrayList
            rArray = AQRegXList(Urltxt, aReg, "[txt]")

            Dim r As New Random()
            ' With no matches, Next(0, 0) returns 0 and indexing the empty list throws, so the
            ' catch returns an empty string.
            Dim z As Integer = r.Next(0, rArray.Count)
            Dim culr As String = rArray(z).ToString
            Return culr
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>从下拉框登陆文本中中添加超链接列表至下拉框
    ''' </summary>
    ''' <param name="Comb">下拉框</param>
    ''' <param name="ListTxt">超链接列表文本</param>
    ''' <param name="RegX">regx</param>
    ''' <param name="IsClear">是否清空原列表</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillComboUrl(ByVal Comb As Object, ByVal ListTxt As String, ByVal RegX As String, Optional IsClear As Boolean = True) As Boolean
        Try
            ' Each entry comes back as url@txt, built from the regex's url and txt groups.
            Dim ArList = AQRegXList(ListTxt, RegX, "[url]@[txt]")
            With Comb
                If IsClear Then .Items.Clear()
                For Each Str As String In ArList
                    Dim au = Str.Split("@")
                    ' Example: "B@" adds just "B", while "B@Home" adds the whole "B@Home"; an
                    ' entry with no "@" throws on au(1) and the method returns False.
                    If au(1) = "" Then
                        .Items.Add(au(0))
                    Else
                        .Items.Add(Str)
                    End If
                Next
                ' An empty list makes Items(0) throw, so the method returns False after the list
                ' has already been cleared.
                .Text = .Items(0).ToString
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>从大文本中，读取连接地址
    ''' </summary>
    ''' <param name="text">源文本</param>
    ''' <param name="Types">1返回连接标题，0返回地址</param>
    ''' <returns>返回文本</returns>
    ''' <remarks></remarks>
    Public Function UrlatTxt(ByVal text As String, Optional ByVal Types As Integer = 0) As String
        Dim ma = text.Split("@")
        ' Types 0 gives the part before the first "@" and 1 the part after it; "B@Home" gives "B"
        ' or "Home", and with no "@" index 1 throws.
        Return ma(Types)
    End Function

    ''' <summary>Fill广告内容，adi为广告序号
    ''' </summary>
    ''' <param name="Adtxt">广告内容，统一格式adi#url@txt,备注也用#</param>
    ''' <param name="CtrName">控件名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillAd2(ByVal frm As Form, ByVal Adtxt As String, ByVal CtrName As String(), Optional ByVal CtrNameAds As String() = Nothing _
                            ) As Boolean
        Try
            Dim adi = CtrName.Length
            If adi = 0 Then Return True
            If CtrNameAds Is Nothing Then
                ' ReDim gives adi + 1 slots, and only the first adi receive the default markers
                ' ad0, ad1 and so on.
                ReDim CtrNameAds(adi)
                For i As Integer = 0 To adi - 1
                    CtrNameAds(i) = "ad" & i
                Next
            End If
            Dim Aral(adi) As ArrayList
            For i As Integer = 0 To adi - 1
                ' Example: with marker ad0, the line "ad0B@Home" preceded by a newline yields url
                ' "B" and txt "Home"; the "@" is optional, so a line without it gives an empty
                ' txt.
                Dim aReg = "[^#]" & CtrNameAds(i) & "(?<url>[^@\n\r]*)@?(?<txt>[^\n\r]*)[\n\r]??"
                Aral(i) = AQRegXList(Adtxt, aReg, "[url]@[txt]")
                Dim r As New Random()
                Dim z As Integer = r.Next(0, Aral(i).Count)
                Dim txtCN = CtrName(i)
                ' The text part becomes the control's Text and the url part its Tag, which
                ' ADAction later reads.
                Dim txtText = UrlatTxt(Aral(i)(z).ToString, 1)
                Dim txtTag = UrlatTxt(Aral(i)(z).ToString, 0)
                ' Each target is searched for across the whole form; an exception stops the loop
                ' and returns False, leaving controls already filled as they are.
                ADCxConTxtTag(frm, txtCN, txtText, txtTag)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>Fill广告内容，adi为广告序号，需要再次绑定
    ''' </summary>
    ''' <param name="Adtxt">广告内容，统一格式adi#url@txt,备注也用#</param>
    ''' <param name="AdI">广告数量</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillAd(ByVal frm As Form, ByVal Adtxt As String, ByVal AdI As Integer) As Boolean
        Try
            If AdI = 0 Then Return True
            Dim Aral(AdI) As ArrayList
            ' Aral has AdI + 1 slots, so this loop runs for markers ad0 through adAdI and targets
            ' controls adt0 through adtAdI.
            For i As Integer = 0 To Aral.Count - 1
                Dim aReg = "[^#]ad" & i & "(?<url>[^@\n\r]*)@?(?<txt>[^\n\r]*)[\n\r]??"
                Aral(i) = AQRegXList(Adtxt, aReg, "[url]@[txt]")
                Dim r As New Random()
                Dim z As Integer = r.Next(0, Aral(i).Count)
                Dim txtCN = "adt" & i
                Dim txtText = UrlatTxt(Aral(i)(z).ToString, 1)
                Dim txtTag = UrlatTxt(Aral(i)(z).ToString, 0)
                ADCxConTxtTag(frm, txtCN, txtText, txtTag)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>遍历某一窗体，用于广告内容
    ''' </summary>
    ''' <param name="Ctr">遍历控件广告控件</param>
    ''' <param name="CtrName">查找同名广告控件</param>
    ''' <param name="Txt">如果同名，填入文本</param>
    ''' <param name="Tagx">如果同名，填入tag</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ADCxConTxtTag(ByVal Ctr As Control, ByVal CtrName As String, ByVal Txt As String, ByVal Tagx As String) As ArrayList
        Dim CtrAr As ArrayList = New ArrayList

        Dim CtrID As String = Ctr.Name
        ' Names are compared case-insensitively, and a Txt of "no" matches but changes nothing.
        If LCase(CtrID) = LCase(CtrName) Then
            If Txt <> "no" Then
                Ctr.Text = Txt
                Ctr.Tag = Tagx
            End If
        End If
        ' The returned list holds only this control and its strip items; lists from the recursive
        ' calls below are discarded.
        CtrAr.Add(Ctr)


        '判断多控件的时候.只检测第一个
        Dim vt = Ctr.GetType.ToString.Split(".").Last
        ' Strip items are not in Controls, so they are checked here; the comparison uses the short
        ' type name, so only the exact types StatusStrip and ToolStrip match and a derived type
        ' such as MenuStrip does not.
        Select Case LCase(vt)
            Case "statusstrip"
                Dim ctrItems = CType(Ctr, StatusStrip).Items
                For j As Integer = 0 To ctrItems.Count - 1
                    CtrID = ctrItems(j).Name
                    If LCase(CtrID) = LCase(CtrName) Then
                        If Txt <> "no" Then
                            ctrItems(j).Text = Txt
                            ctrItems(j).Tag = Tagx
                        End If
                    End If
                    CtrAr.Add(ctrItems(j))
                Next

            Case "toolstrip"
                Dim ctrItems = CType(Ctr, ToolStrip).Items
                For j As Integer = 0 To ctrItems.Count - 1
                    CtrID = ctrItems(j).Name
                    If LCase(CtrID) = LCase(CtrName) Then
                        If Txt <> "no" Then
                            ctrItems(j).Text = Txt
                            ctrItems(j).Tag = Tagx
                        End If
                    End If
                    CtrAr.Add(ctrItems(j))
                Next

            Case Else

        End Select


        ' Recursion reaches every nested control, and every control with a matching name is
        ' updated, not only the first.
        If Ctr.HasChildren Then
            For Each c As Control In Ctr.Controls
                ADCxConTxtTag(c, CtrName, Txt, Tagx)
            Next
        End If
        Return CtrAr

    End Function

    ''' <summary>广告点击事件
    ''' </summary>
    ''' <param name="Ctr">广告控件</param>
    ''' <returns>选择链接时，true</returns>
    ''' <remarks></remarks>
    Public Function ADAction(ByVal Ctr As Object, Optional ByVal e As EventArgs = Nothing) As Boolean
        Try
            ' The tag is url or url$popmsg, as set by FillAd2 from the url part of an ad line; a
            ' missing Tag throws and returns False.
            Dim tx = Ctr.tag.ToString
            Dim atx() = tx.Split("$")
            Dim vt = Ctr.GetType.ToString.Split(".").Last
            ' Acts only when the short type name contains "button" or "label"; other controls fall
            ' through and still return True.
            If InStr(LCase(vt), "button") > 0 Or InStr(LCase(vt), "label") > 0 Then

                Dim url = atx(0)
                ' A first part shorter than four characters throws in Substring and returns False.
                If LCase(url.Substring(0, 4)) = "http" AndAlso IsWebUrl(url) Then Process.Start(url)
                If atx.Length = 2 AndAlso atx(1) = "popmsg" Then
                    ' Shows the first part, not the control text; the tag "Hello$popmsg" shows
                    ' "Hello" and opens nothing.
                    MsgBox(atx(0))
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function IsWebUrl(ByVal url As String) As Boolean
        Dim u As Uri = Nothing
        ' Accepts only absolute http or https addresses; a relative "www" text or another scheme
        ' returns False.
        Return Uri.TryCreate(url, UriKind.Absolute, u) AndAlso _
            (u.Scheme = Uri.UriSchemeHttp OrElse u.Scheme = Uri.UriSchemeHttps)
    End Function

    ''' <summary>弹出广告控件载入
    ''' </summary>
    ''' <param name="Frm">弹出窗体</param>
    ''' <remarks></remarks>
    Public Sub LoadPopMsg(ByVal Frm As Form)

        ' A hidden button gives FillAd2 and ADAction a named target; Url_ad_txt must already be
        ' filled by CheckAdServer.
        Dim lab As New Button
        lab.Name = "PoP"
        lab.Text = "PoP"
        lab.Visible = False
        Frm.Controls.Add(lab)
        ' Example: an ad line "PoPHello$popmsg@Hi" sets the button's Tag to "Hello$popmsg", and
        ' the next line then shows "Hello" at once.
        FillAd2(Frm, Url_ad_txt, New String() {"PoP"}, {"PoP"})
        ADAction(Frm.Controls("PoP"))
    End Sub


    ''' <summary>获得length长度的随机字符串字符
    ''' </summary>
    ''' <param name="Length">长度</param>
    ''' <param name="Arrs">扩展集合</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreatRanS(ByVal Length As Integer, ByVal ParamArray Arrs() As String) As String
        Dim a As String = ""
        Dim i As Integer = 0
        Dim r As New Random()
        For i = 1 To Length
            ' Next(65, 91) excludes the upper bound, so each character is an uppercase letter A to
            ' Z; a Length of 0 gives an empty string.
            Dim aRn As String = Chr(r.Next(65, 91))
            a += aRn
        Next

        Return a
    End Function

    ''' <summary>
    ''' 获取本地MAC地址
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMacAdd() As String
        Dim sb As String = ""
        Dim sbMac As String = ""
        Dim networkInterfaces() As System.Net.NetworkInformation.NetworkInterface
        networkInterfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces '获取本地所有网卡信息
        If networkInterfaces.Length > 0 Then
            '遍历得到所有网卡信息
            For Each networkInterface As System.Net.NetworkInformation.NetworkInterface In networkInterfaces
                ' When several interface names contain this text the last one wins, and if none
                ' does the result is empty.
                If InStr(networkInterface.Name, "本地连接") > 0 Then
                    ' PhysicalAddress.ToString gives hexadecimal digits with no separators.
                    sbMac = networkInterface.GetPhysicalAddress.ToString
                End If

                sb = sb & "MAC地址：" & networkInterface.GetPhysicalAddress.ToString & System.Environment.NewLine
                sb = sb & "网络连接：" & networkInterface.Name & "-" & System.Environment.NewLine
                sb = sb & "网卡序列号：" & networkInterface.Id & System.Environment.NewLine
                sb = sb & "网络类型：" & networkInterface.NetworkInterfaceType.ToString & System.Environment.NewLine
                sb = sb & "网络速度：" & (networkInterface.Speed / 1000 / 1000).ToString & "MB" & System.Environment.NewLine ' 换为MB
            Next

        End If
        Return sbMac
    End Function
End Module
