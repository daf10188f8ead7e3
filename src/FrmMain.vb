Imports System.Web
Imports System.Text


Public Class FrmMain
    Private WithEvents oTrueUrl As AQGetTureUrl
    Delegate Sub myInvokeComp(ByVal Arg1 As String, ByVal Arg2 As Boolean)
    Delegate Sub myInvokeDoing(ByVal Arg0 As String, ByVal Arg1 As String, ByVal Arg2 As String, ByVal Arg3 As String, ByVal Arg4 As String)
    ''' <summary>
    ''' Engine names map to indices 0 to 6, and I2WebS is the inverse. An unknown name gives 0 and
    ''' an out-of-range index gives "baidu", so both fall back to the same engine, and
    ''' I2WebS(WebS2I("bing")) returns "bing".
    ''' </summary>
    Function WebS2I(ByVal WebS As String) As Integer
        Select Case WebS
            Case "baidu"
                Return 0
            Case "sogou"
                Return 1
            Case "360"
                Return 2
            Case "google"
                Return 3
            Case "bing"
                Return 4
            Case "yahoo"
                Return 5
            Case "search"
                Return 6
        End Select
        Return 0
    End Function
    Function I2WebS(ByVal I As Integer) As String
        Select Case I
            Case 0
                Return "baidu"
            Case 1
                Return "sogou"
            Case 2
                Return "360"
            Case 3
                Return "google"
            Case 4
                Return "bing"
            Case 5
                Return "yahoo"
            Case 6
                Return "search"
        End Select
        Return "baidu"
    End Function

    Public Sub IntCanSou()

    End Sub
    Private Sub ButSo_Click(sender As System.Object, e As System.EventArgs)

        DoTh()
    End Sub

    Sub DoTh()
        ' An empty box starts no thread and leaves the page counters untouched.
        If TSoTxt.Text = "" Then Exit Sub
        ' The random line becomes the section separator for this batch; LoadSoTxt replaces an
        ' empty one with its default text.
        Dim fengeAD As String = AQ_AD.GetRandLine(AQ_AD.Url_ad_txt, "ADFG")
        LoadSoTxt(fengeAD)
        For i As Integer = 0 To M_Set.THI
            If M_Set.WebSoSet(i) = True Then
                M_Set.TrueUrl(i) = New AQGetTureUrl
                With M_Set.TrueUrl(i)
                    ' KeyWords reads the newest history entry, which LoadSoTxt has just set to the
                    ' box text.
                    .WebS = M_Set.WebSArr(i) : .KeyWords = M_Set.WebSoTxt.Last
                    ' A counter of 0 marks a fresh keyword, since LoadSoTxt clears the counters.
                    ' With WebPdI 0 and WebPstep 3, this batch covers pages 1 to 3, the counter
                    ' becomes 4, and the next call covers 4 to 6.
                    If M_Set.WebPdI(i) = 0 Then M_Set.WebPdI(i) = 1
                    .PageI_start = M_Set.WebPdI(i)
                    .PageI_end = M_Set.WebPdI(i) + M_Set.WebPstep - 1
                    M_Set.MyTh(i) = New System.Threading.Thread(AddressOf .CheckUrls)
                    ' The handlers are attached before Start so that events raised early by the
                    ' thread are not missed.
                    AddHandler .ThComplete, AddressOf myEventHandler
                    AddHandler .ThDoIng, AddressOf MyDoing
                    M_Set.MyTh(i).Start()
                End With
                M_Set.WebPdI(i) = M_Set.WebPdI(i) + M_Set.WebPstep
            End If

        Next

    End Sub
    Sub LoadSoTxt(Optional ByVal fengeAD As String = "我是不太华丽的分割线")
        If fengeAD = "" Then fengeAD = "我是不太华丽的分割线"
        ' Only a new keyword resets state. The counters are cleared so the next batch starts at
        ' page 1, the history shifts left to drop index 0, and the box text goes in last.
        ' Repeating the same keyword only adds a section.
        If M_Set.WebSoTxt.Last <> TSoTxt.Text Then
            Array.Clear(M_Set.WebPdI, 0, M_Set.WebPdI.Length)
            For i As Integer = 0 To M_Set.WebSoTxt.Length() - 2
                M_Set.WebSoTxt(i) = M_Set.WebSoTxt(i + 1)
            Next
            M_Set.WebSoTxt(M_Set.WebSoTxt.Length - 1) = TSoTxt.Text
            ' UTF-8 URL encoding keeps non-ASCII keywords intact in the query string.
            WebSoRes.Navigate(AQ_APPset.WebSodex & "?keyword=" + HttpUtility.UrlEncode(TSoTxt.Text, Encoding.UTF8))
            ' Navigation is asynchronous: the script calls wait for the new page.
            Do Until WebSoRes.ReadyState = WebBrowserReadyState.Complete : Application.DoEvents() : Loop
            WebSoRes.Document.InvokeScript("ClearPn")
            WebSoRes.Document.InvokeScript("SetTitle", New Object() {TSoTxt.Text})
        End If
        ' Every call appends a section headed by the separator, so each batch of pages is set
        ' apart on the results page.
        WebSoRes.Document.InvokeScript("AddSoPage", New Object() {fengeAD})
    End Sub

    Sub MyDoing(ByVal Stime As String, ByVal WebS As String, ByVal Url As String, ByVal Text As String, ByVal Info As String) Handles oTrueUrl.ThDoIng
        ' This is raised on a worker thread. Invoke runs the script call on the UI thread that
        ' owns WebSoRes and blocks the worker until it returns; the completion handler below works
        ' the same way.
        Invoke(New myInvokeDoing(AddressOf myDoingInvokeMethod), Stime, WebS, Url, Text, Info)
    End Sub
    Sub myDoingInvokeMethod(ByVal Stime As String, ByVal WebS As String, ByVal Url As String, ByVal Text As String, ByVal Info As String)
        ' The script receives Text before Url, unlike the order of the handler's parameters.
        WebSoRes.Document.InvokeScript("AddSoRes", New Object() {Stime, WebS, Text, Url, Info})
    End Sub


    Sub myEventHandler(ByVal WebS As String, ByVal Ok As Boolean) Handles oTrueUrl.ThComplete
        Invoke(New myInvokeComp(AddressOf myCompInvokeMethod), WebS, Ok)
    End Sub
    Sub myCompInvokeMethod(ByVal WebS As String, ByVal OK As Boolean)
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub FrmMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' ADLoad names the application, which M_Set's settings path is built from, so the settings
        ' are loaded before the command line applies its engine mask.
        WebSoRes.ScriptErrorsSuppressed = True
        ' ReSi fits the search box to the toolstrip before the form is first shown.
        AQ_APPset.ADLoad(sender, e) : ReSi()
        M_Set.LoadSetXML()
        ' UBound is one less than the count of processes with this name, so OtherCopies > 0 means
        ' another copy is already running.
        Dim OtherCopies As Integer = UBound(Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName))
        If OtherCopies > 0 Then
            Dim Cmds As String = Command()
            Dim NxsoMatches As ArrayList = AQ_RegX.AQRegXList(Cmds, "nxso://txt=(?<txt>[\s\S]*?)&ck=(?<ck>[\d]*?)&b=(?<b>[\d]*?)&e=(?<e>[\d]*?)&", "[ck],[b],[e],[txt]")
            If NxsoMatches.Count > 0 Then
                ' The keyword comes last, so a comma in it stays in it.
                Dim NxsoFields As String() = NxsoMatches(0).ToString.Split({","c}, 4)

                Dim Hwnd As IntPtr
                ' Each lookup starts from the window titled FrmMainName. The keyword is written
                ' first, then the mask, then ButSetCheck applies the mask, and SO is clicked only
                ' for a non-empty keyword.
                Hwnd = AQ_CtrO.ExeFindHwnd({"", "WindowsForms10.Window.8.app.0.141b42a_r15_ad1", "WindowsForms10.EDIT.app.0.141b42a_r15_ad1"}, {AQ_GSoHtm.FrmMainName, "", "hello"})
                AQ_CtrO.ExeDoHwnd("settext", Hwnd, NxsoFields(3))
                Hwnd = AQ_CtrO.ExeFindHwnd({"", "WindowsForms10.Window.8.app.0.141b42a_r15_ad1", "WindowsForms10.EDIT.app.0.141b42a_r15_ad1"}, {AQ_GSoHtm.FrmMainName, "", "1111111"})
                AQ_CtrO.ExeDoHwnd("settext", Hwnd, NxsoFields(0))
                MsgBox(Hwnd)
                Hwnd = AQ_CtrO.ExeFindHwnd({"", "WindowsForms10.Window.8.app.0.141b42a_r15_ad1", "WindowsForms10.BUTTON.app.0.141b42a_r15_ad1"}, {AQ_GSoHtm.FrmMainName, "", "ButSetCheck"})
                AQ_CtrO.ExeDoHwnd("click", Hwnd, {})
                If NxsoFields(3) <> "" Then
                    Hwnd = AQ_CtrO.ExeFindHwnd({"", "WindowsForms10.Window.8.app.0.141b42a_r15_ad1", "WindowsForms10.BUTTON.app.0.141b42a_r15_ad1"}, {AQ_GSoHtm.FrmMainName, "", "SO"})
                    AQ_CtrO.ExeDoHwnd("click", Hwnd, {})
                End If


            End If

            ' A second copy exits here whether or not the command line matched.
            Application.Exit()
        Else
            Dim Cmds As String = Command()
            Dim NxsoMatches As ArrayList = AQ_RegX.AQRegXList(Cmds, "nxso://txt=(?<txt>[\s\S]*?)&ck=(?<ck>[\d]*?)&b=(?<b>[\d]*?)&e=(?<e>[\d]*?)&", "[ck],[b],[e],[txt]")
            If NxsoMatches.Count > 0 Then
                ' The keyword comes last, so a comma in it stays in it.
                Dim NxsoFields As String() = NxsoMatches(0).ToString.Split({","c}, 4)
                ' A first copy only fills the box and the mask; it does not start a search.
                TSoTxt.Text = NxsoFields(3)
                TxtCheck.Text = NxsoFields(0)
                SetCk(TxtCheck.Text)
            End If
        End If

        TS2.Text = ""
        ' This is the same title a second copy passes to ExeFindHwnd when it looks for this
        ' window.
        Me.Text = AQ_GSoHtm.FrmMainName
        Me.WindowState = FormWindowState.Normal
    End Sub
    Sub ReSi()
        ' The box takes the toolstrip width left over after the other items and a 15-pixel margin;
        ' it is recomputed on load and on every resize.
        TSoTxt.Width = ToolStrip1.Width - THelp.Width - adt0.Width - adt1.Width - TButSo.Width - TSoSet.Width - TExit.Width - adt2.Width - 15 - ButApp.Width
    End Sub
    Private Sub FrmMain_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ReSi()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        SetCk(TxtCheck.Text)
    End Sub
    ''' <summary>
    ''' Each character drives one engine, its setting and its checkbox. "1" and "0" convert to True
    ''' and False, and any other character throws. Text longer than WebSArr also throws.
    ''' </summary>
    Sub SetCk(ByVal Txt As String)
        Dim ArrX As Char() = Txt.ToCharArray
        For i As Integer = 0 To ArrX.Length - 1
            M_Set.SelCk(i).Checked = ArrX(i).ToString
            ' WebSoSet is what DoTh reads, so the mask takes effect on the next search.
            M_Set.WebSoSet(i) = M_Set.SelCk(i).Checked
        Next

    End Sub

    Private Sub FrmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Environment.Exit ends the process even while CheckUrls threads, which are foreground
        ' threads by default, are still running.
        System.Environment.Exit(0)

    End Sub

    Private Sub WebSoRes_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebSoRes.NewWindow
        ' When the page asks for a new window, StatusText holds the link under the pointer.
        Dim MyUrl As String = WebSoRes.StatusText
        Dim a As String = "a=nextp&p="
        Dim Count As Integer = InStr(MyUrl, a)
        If Count > 0 Then
            ' InStr is 1-based, so Count + a.Length - 1 is the 0-based index just after the
            ' marker: "...a=nextp&p=2" gives "2". The tail converts implicitly to Integer, and a
            ' non-numeric tail throws. The number only gates the call, since DoTh takes its pages
            ' from WebPdI.
            Dim ss As Integer = MyUrl.Substring(Count + a.Length - 1)
            If ss > 0 Then

                DoTh()
            End If
            ' Only marker links are cancelled; any other link opens its window normally.
            e.Cancel = True

        End If
    End Sub


    Private Sub TExit_Click(sender As System.Object, e As System.EventArgs) Handles TExit.Click
        System.Environment.Exit(0)
    End Sub

    Private Sub TSoSet_Click(sender As System.Object, e As System.EventArgs) Handles TSoSet.Click
        FrmSet.Show() : M_Set.LoadSetXML()
    End Sub

    Private Sub TButSo_Click(sender As System.Object, e As System.EventArgs) Handles TButSo.Click
        ' The results page is loaded only when it is not already shown, and the loop waits until
        ' its scripts exist.
        If InStr(WebSoRes.Document.Url.ToString, AQ_APPset.WebSodex) = 0 Then WebSoRes.Navigate(AQ_APPset.WebSodex)
        Do Until WebSoRes.ReadyState = WebBrowserReadyState.Complete : Application.DoEvents() : Loop
        WebSoRes.Document.InvokeScript("AddSinfo", New Object() {"搜索结果完美呈现："})
        DoTh()
    End Sub

    Private Sub Butss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butss.Click
        TButSo.PerformClick()
    End Sub

    Private Sub WebSoRes_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebSoRes.StatusTextChanged

        Dim MyUrl As String = WebSoRes.StatusText
        ' Only status text beginning with "http", in any case, replaces the shown URL; other
        ' status messages leave the last URL in place.
        If InStr(LCase(MyUrl), "http") = 1 Then
            TS2.Text = MyUrl
        End If
    End Sub


    Private Sub ButAPPpath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAPPpath.Click
        Process.Start(Application.StartupPath)
    End Sub

    Private Sub ZToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZToolStripMenuItem.Click
        Dim Url As String = ""
        ' The browser navigates to whatever Url holds after the "url_first" request.
        AQ_AD.GetUrlTxtFromADServer("url_first", Url, False)
        WebSoRes.Navigate(Url)
    End Sub
End Class
