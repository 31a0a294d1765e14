' One class, so that xunit runs these one at a time: they share the program's module state.
Public Class JobTests

    ''' <summary>
    ''' The default form instance; once a test closes it, it is disposed, and the next read of
    ''' My.MyProject.Forms.Status gives a new one.
    ''' </summary>
    Private ReadOnly Status As QCfetcher.Status = QCfetcher.My.MyProject.Forms.Status
    Private ReadOnly ProgramFolder As String = QCfetcher.My.MyProject.Application.Info.DirectoryPath

    ''' <summary>
    ''' xunit builds a new instance for each test, so every test starts with the settings and log in
    ''' a fresh temp folder, the program's own language file, an empty q and no proxy.
    ''' </summary>
    Public Sub New()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        QCfetcher.file_Ini = Path.Combine(folder, "QCfetcher.ini")
        QCfetcher.file_Log = Path.Combine(folder, "QCfetcher.log")
        QCfetcher.file_Lng = Path.Combine(ProgramFolder, "QCfetcher.lng")
        ReDim QCfetcher.q(300)
        QCfetcher.Config.UseProxy = False
    End Sub

    ''' <summary>
    ''' Port 0 lets the system pick a free port, which can only be read from LocalEndpoint once the
    ''' listener has started.
    ''' </summary>
    Private Sub PointProxyAt(listener As TcpListener)
        listener.Start()
        QCfetcher.Config.UseProxy = True
        QCfetcher.Config.ProxyName = "127.0.0.1"
        QCfetcher.Config.ProxyPort = CType(listener.LocalEndpoint, IPEndPoint).Port
    End Sub

    <Fact>
    Public Sub Start_writes_the_default_settings_and_shows_them_in_English()
        ' Status_Load sets the file paths back to the program folder, so this test uses the real
        ' settings file there; deleting it makes the loader write the defaults.
        File.Delete(Path.Combine(ProgramFolder, "QCfetcher.ini"))
        Status.Show()

        Assert.Contains("autoupdatetime=60", File.ReadAllText(Path.Combine(ProgramFolder, "QCfetcher.ini")))
        Assert.Equal("Eng", Status.ToolStripStatusLabel2.Text)
        Assert.Equal("Close", Status.Button1.Text)
        Assert.Contains("New settings file written with default values", Status.TextBox1.Text)
        ' The defaults are expected to be auto update on, language 1, which is English, and no
        ' proxy.
        Assert.True(Status.CheckBox1.Checked And Status.RadioButton2.Checked And Not Status.CheckBox2.Checked)
        ' The label keeps its text from Set_Language, and Status_Load appends a space and the
        ' value.
        Assert.Equal("Interval in minutes: 60", Status.Label2.Text)
        Assert.Equal("Time window: 09:00 - 17:45", Status.Label1.Text)
        Assert.Equal("Port: 80", Status.Label4.Text)
        Status.Close()
    End Sub

    <Fact>
    Public Sub Button1_and_mnuBeenden_close_the_window()
        Dim shown = Status
        shown.Show()
        shown.Button1.PerformClick()
        Assert.True(shown.IsDisposed)

        shown = QCfetcher.My.MyProject.Forms.Status
        shown.Show()
        shown.mnuBeenden.PerformClick()
        Assert.True(shown.IsDisposed)
    End Sub

    <Fact>
    Public Sub Settings_file_is_read_and_rewritten_with_every_key()
        ' "often" is not a number, so autoupdatetime is expected to fall back to 60; keys missing
        ' from the file get their defaults and are all written back.
        File.WriteAllLines(QCfetcher.file_Ini, {"[General]", "language=0", "[Download]", "autoupdatetime=often", "useproxy=True", "proxyport=3128"})
        QCfetcher.load_Configfile()

        Assert.Equal(0, QCfetcher.Config.Language)
        Assert.True(QCfetcher.Config.UseProxy)
        Assert.Equal(3128, QCfetcher.Config.ProxyPort)
        Assert.Equal(60L, QCfetcher.Config.autoupdatetime)
        Dim written = File.ReadAllText(QCfetcher.file_Ini)
        For Each line In {"language=0", "autoexit=False", "autoupdate=True", "autoupdatetime=60", "autoupdatefrom=09:00:00", "useproxy=True", "proxyname=", "proxyport=3128", "allow_negative_quotes=False"}
            Assert.Contains(line, written)
        Next
    End Sub

    <Fact>
    Public Sub Language_0_puts_the_German_texts_on_the_window()
        QCfetcher.Config.Language = 0
        QCfetcher.Set_Language()

        Assert.Equal("Deu", Status.ToolStripStatusLabel2.Text)
        Assert.Equal("Schliessen", Status.Button1.Text)
        Assert.Equal("Intervall in Minuten:", Status.Label2.Text)
    End Sub

    <Fact>
    Public Sub Log_writes_one_line_to_the_status_bar_the_log_box_and_the_file()
        ' The line break inside the message is expected to be removed everywhere it is shown:
        ' "quotes" and "fetched" become "quotesfetched".
        QCfetcher.Log("quotes" & vbCrLf & "fetched")

        Assert.Equal("quotesfetched", Status.ToolStripStatusLabel1.Text)
        ' Only the first line of the box is checked, so the newest entry is expected at the top.
        Assert.EndsWith(" - quotesfetched", Split(Status.TextBox1.Text, vbCrLf)(0))
        Dim line = File.ReadAllLines(QCfetcher.file_Log).Last()
        Assert.EndsWith(" - LOG - quotesfetched", line)
        ' Each file line starts with a timestamp that CDate can read, and it must be within the
        ' last minute.
        Assert.InRange(CDate(Left(line, InStr(line, " - ") - 1)), Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub OpenLog_archives_the_log_and_deletes_it_after_15_days()
        ' Archives are named QCfetcher_yyMMdd.log and sit next to the log.
        Dim archive = Function(day As Date) Path.Combine(Path.GetDirectoryName(QCfetcher.file_Log), "QCfetcher_" & Format(day, "yyMMdd") & ".log")
        QCfetcher.Log("today")
        ' With only today's entries, the log is copied to today's archive and kept.
        QCfetcher.OpenLog()
        Assert.True(File.Exists(archive(Today)))
        Assert.True(File.Exists(QCfetcher.file_Log))

        Dim old = Today.AddDays(-20)
        ' A log whose entry is 20 days old is expected to be deleted rather than kept.
        File.WriteAllText(QCfetcher.file_Log, old & " - LOG - old" & vbCrLf)
        ' An archive from a year ago is past the 15 days and must be removed.
        File.WriteAllText(archive(New Date(Today.Year - 1, 3, 1)), "")
        QCfetcher.OpenLog()
        Assert.False(File.Exists(QCfetcher.file_Log))
        Assert.False(File.Exists(archive(New Date(Today.Year - 1, 3, 1))))
        ' The old entry's archive is expected only when it falls in the current year; on January
        ' 10, for example, the old date is December 21 of last year and no archive is expected.
        Assert.Equal(old.Year = Today.Year, File.Exists(archive(old)))
    End Sub

    <Fact>
    Public Sub DL_reads_a_page_directly_and_through_the_proxy_and_logs_a_failure()
        ' A free port is taken from a TcpListener and released so that the HttpListener can use
        ' it.
        Dim port = New TcpListener(IPAddress.Loopback, 0)
        port.Start()
        Dim server As New HttpListener
        server.Prefixes.Add("http://127.0.0.1:" & CType(port.LocalEndpoint, IPEndPoint).Port & "/")
        port.Stop()
        server.Start()
        ' The server answers a single request with the body "<b>12,34</b>".
        Dim served = Task.Run(Sub()
                                  Dim context = server.GetContext()
                                  Dim body = Text.Encoding.ASCII.GetBytes("<b>12,34</b>")
                                  context.Response.OutputStream.Write(body, 0, body.Length)
                                  context.Response.Close()
                              End Sub)
        Dim page As New QCfetcher.DLclass With {.Urli = server.Prefixes.First() & "quote"}
        page.DL()
        ' On success strTexT1 holds the body in double quotes and TMP1 stays empty.
        Assert.Equal("""<b>12,34</b>""", page.strTexT1)
        Assert.Equal("", page.TMP1)
        Assert.True(page.IsReady)
        server.Stop()

        Dim proxy As New TcpListener(IPAddress.Loopback, 0)
        PointProxyAt(proxy)
        ' A minimal proxy: it keeps the request line, skips the headers up to the blank line and
        ' answers with "via proxy".
        Dim requestLine = Task.Run(Function()
                                       Using client = proxy.AcceptTcpClient(), stream = client.GetStream()
                                           Dim reader As New StreamReader(stream)
                                           Dim first = reader.ReadLine()
                                           Do While reader.ReadLine() <> ""
                                           Loop
                                           Dim answer = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & "via proxy")
                                           stream.Write(answer, 0, answer.Length)
                                           Return first
                                       End Using
                                   End Function)
        ' The host is never looked up, since the request goes to the proxy.
        page.Urli = "http://quotes.example/quote"
        page.DL()
        Assert.True(requestLine.Wait(10000))
        ' Through a proxy the request line carries the full URL instead of only the path.
        Assert.Equal("GET http://quotes.example/quote HTTP/1.1", requestLine.Result)
        Assert.Equal("""via proxy""", page.strTexT1)

        ' Here DL is expected to fail; TMP1 gets the error text, which is also shown in the status
        ' bar, and IsReady is still set.
        page.Urli = "file:///quote"
        page.DL()
        Assert.NotEqual("", page.TMP1)
        Assert.Equal(page.TMP1, Status.ToolStripStatusLabel1.Text)
        Assert.True(page.IsReady)
    End Sub

    <Fact>
    Public Sub Get_DLversion_asks_at_most_every_12_hours_and_again_after_a_failure()
        Dim proxy As New TcpListener(IPAddress.Loopback, 0)
        PointProxyAt(proxy)
        ' The connection is accepted and closed at once, so the version request fails.
        Dim connected = Task.Run(Sub() proxy.AcceptTcpClient().Close())
        Dim lastCheck = Now.AddHours(-13)
        QCfetcher.DLversion = lastCheck
        QCfetcher.Get_DLversion()
        Assert.True(connected.Wait(10000))
        ' After a failed request DLversion stays as it was, so the next call asks again.
        Assert.Equal(lastCheck, QCfetcher.DLversion)

        ' One hour is within the 12 hours, so no connection should reach the proxy.
        QCfetcher.DLversion = Now.AddHours(-1)
        QCfetcher.Get_DLversion()
        Assert.False(proxy.Pending())
    End Sub

    <Fact>
    Public Sub HtmlConvert_drops_what_stands_between_the_brackets()
        Dim text = "a<b>1,5</b> > 2"
        ' HtmlConvert changes the string it is given; "<b>" and "</b>" lose their contents, while
        ' the lone ">" stays because no "<" opens before it.
        QCfetcher.HtmlConvert(text)
        Assert.Equal("a<>1,5<> > 2", text)
    End Sub

End Class
