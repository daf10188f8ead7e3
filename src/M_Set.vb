Imports ObsaLio.XmlHH
Module M_Set
    Public SetFile As String = Application.StartupPath & "\set.xml"
    Public RootxPath As String = "/" & AQ_AD.AppName
    Public WebSArr() As String = New String(8) {"baidu", "sogou", "S360", "google", "googleen", "bing", "bingen", "yahoo", "search"}
    Public WebSoSet() As Boolean = New Boolean(8) {True, True, True, False, False, True, False, False, False}

    ''' <summary>
    ''' THI is 8, so each per-engine array below has 9 slots.
    ''' </summary>
    Public THI As Integer = WebSArr.Length - 1
    Public MyTh(THI) As System.Threading.Thread
    Public TrueUrl(THI) As AQGetTureUrl
    Public WebPdI(THI) As Integer
    Public WebPstep As Integer = 3
    Public WebOKI(THI) As Integer
    Public WebErrI(THI) As Integer
    Public WebCanSo(THI) As Boolean
    Public WebSoTxt(10) As String
    Public UrlTimeOUT As Integer = 10
    Public DieUrlTreatWay As Integer = 1
    ''' <summary>
    ''' Read while the module initializes, so if agent.txt cannot be read, that exception surfaces
    ''' on the first use of any M_Set member.
    ''' </summary>
    Public WebAgentStr() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\agent.txt", System.Text.Encoding.Default)

    Public Function CreatSetXML() As Boolean
        Try
            XMLHelper.CreateXmlDocument(SetFile, AQ_AD.AppName, "1.0", "utf-8", Nothing)
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "SearchEngine", "")
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "WebPstep", WebPstep)
            ' Written only here and never read back by LoadSetXML; the pattern orders year, day,
            ' month.
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "datenumber", Format(Now, "yyyyddMM"))
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "urltimeout", UrlTimeOUT)
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "dieurltreatway", DieUrlTreatWay)
            ' Adds the SearchEngine children from the current WebSoSet; its Boolean result is not
            ' checked.
            UpdateSetXML()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function LoadSetXML() As Boolean
        Try
            Dim XPstr As String = RootxPath
            For i = 0 To THI
                XPstr = RootxPath & "/SearchEngine/" & WebSArr(i)
                Dim sett As String = XMLHelper.GetXmlNodeByXpath(SetFile, XPstr).InnerText
                ' Implicit String-to-Boolean conversion accepts the "True"/"False" text that
                ' UpdateSetXML writes and also numeric text; any other text throws and lands in
                ' the Catch.
                WebSoSet(i) = sett
            Next

            XPstr = RootxPath & "/WebPstep"
            WebPstep = XMLHelper.GetXmlNodeByXpath(SetFile, XPstr).InnerText

            XPstr = RootxPath & "/urltimeout"
            UrlTimeOUT = XMLHelper.GetXmlNodeByXpath(SetFile, XPstr).InnerText

            XPstr = RootxPath & "/dieurltreatway"
            DieUrlTreatWay = XMLHelper.GetXmlNodeByXpath(SetFile, XPstr).InnerText
            Return True
        Catch ex As Exception
            ' Rebuilds the file from the in-memory values, which include any fields already loaded
            ' before the failure.
            CreatSetXML()
            Return False
        End Try
    End Function

    Public Function UpdateSetXML() As Boolean
        Try
            Dim xpaths As String
            For i = 0 To THI
                xpaths = RootxPath & "/SearchEngine"
                XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, xpaths, WebSArr(i), WebSoSet(i).ToString)
            Next
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "WebPstep", WebPstep)
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "urltimeout", UrlTimeOUT)
            XMLHelper.CreateOrUpdateXmlNodeByXPath(SetFile, RootxPath, "dieurltreatway", DieUrlTreatWay)
            Return True
        Catch ex As Exception
            Debug.Print("updateSetXml Err" & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the FrmSet checkbox for an engine index in WebSArr order, so 2 gives CK360 for
    ''' "S360"; any index outside 0 to 8 gives CKbaidu.
    ''' </summary>
    Public Function SelCk(ByVal CheckI As Integer) As CheckBox
        With FrmSet
            Select Case CheckI
                Case 0
                    Return .CKbaidu
                Case 1
                    Return .CKsogou
                Case 2
                    Return .CK360
                Case 3
                    Return .CKgoogle
                Case 4
                    Return .CKgoogleEn
                Case 5
                    Return .CKbing
                Case 6
                    Return .CKbingEn
                Case 7
                    Return .CKyahoo
                Case 8
                    Return .CKsearch
                Case Else
                    Return .CKbaidu
            End Select
        End With
    End Function

End Module
