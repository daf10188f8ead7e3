Imports System.Threading
''' <summary>
''' Runs every test body on one thread, since the program's default forms (My.Forms) belong to the
''' thread that made them, and starts the program there once, as its own start does.
''' </summary>
Module Ui
    Private ReadOnly Jobs As New Concurrent.BlockingCollection(Of Action)
    Private UiThread As Thread

    Sub Run(ByVal body As Action)
        SyncLock Jobs
            If UiThread Is Nothing Then
                ' As ADLoad does before M_Set is first used: Mono runs M_Set's initializer as soon
                ' as it compiles a test body that reads M_Set's fields.
                AQ_AD.AppName = "ObsaLio"
                UiThread = New Thread(Sub()
                                          For Each job In Jobs.GetConsumingEnumerable()
                                              job()
                                          Next
                                      End Sub)
                UiThread.IsBackground = True
                UiThread.Start()
            End If
        End SyncLock
        Dim err As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        Jobs.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         err = ex
                     End Try
                     done.Set()
                 End Sub)
        done.WaitOne()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>Pumps the message loop until cond holds; False after the given seconds.</summary>
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim t = Stopwatch.StartNew
        Do Until cond()
            If t.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>What the start left in the search box, the engine settings and the browser.</summary>
    Public StartKeyword As String, StartMask As Boolean(), StartPage As String

    ''' <summary>
    ''' Shows FrmMain and lets its first timer tick read the config server. set.xml is written
    ''' first with today's stamp, so the daily notice (a MsgBox) doesn't block the run. The
    ''' runner's command line holds an nxso:// address (run.sh), which FrmMain_Load reads.
    ''' </summary>
    Sub Started()
        If Program.Forms.FrmMain.Visible Then Return
        M_Set.CreatSetXML()
        Program.Forms.FrmMain.Show()
        StartKeyword = Program.Forms.FrmMain.TSoTxt.Text
        StartMask = M_Set.WebSoSet.ToArray
        Assert.True(WaitFor(Function() AQ_APPset.WebSodex <> "about:blank"))
        StartPage = Program.Forms.FrmMain.WebSoRes.Document.Url.ToString
    End Sub

    ''' <summary>The script calls the browser stand-in prints while body runs and its searches end.</summary>
    Function Scripts(ByVal body As Action) As String()
        Dim old = Console.Out, sw As New IO.StringWriter
        Console.SetOut(sw)
        Try
            body()
            Assert.True(WaitFor(Function() M_Set.MyTh.All(Function(t) t Is Nothing OrElse Not t.IsAlive), 120))
        Finally
            Console.SetOut(old)
        End Try
        Return sw.ToString.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Engine and address of each AddSoRes call.</summary>
    Function Hits(ByVal lines As String()) As List(Of String())
        Dim res As New List(Of String())
        For Each l In lines
            Dim m = Text.RegularExpressions.Regex.Match(l, "AddSoRes\(""[^""]*"",""([^""]*)"",""[^""]*"",""([^""]*)""")
            If m.Success Then res.Add({m.Groups(1).Value, m.Groups(2).Value})
        Next
        Return res
    End Function
End Module
