' Helper routines for the status form: a filter that removes text inside tags, a throttled request
' to an update server, loading of interface strings from a '#'-separated language file, logging,
' reading and rewriting a key=value ini file, and rotation of the log into dated copies. They
' share module-level state: Config, the q string table, the paths file_Lng, file_Ini and file_Log,
' the DLversion timestamp and controls on the Status form. load_Configfile sets defaults and then
' either rebuilds a missing ini file and loads the language or reads the existing file and
' rewrites it. Set_Language fills q and the language label that Get_DLversion later puts into its
' user agent.
Imports System.IO
Imports System.Net
Imports System.Management

Module Subs

    ''' <summary>
    ''' Removes the text between tags but keeps the angle brackets: e becomes 1 after a '&lt;' and 0
    ''' after a '&gt;', and other characters are copied only while e is 0, so "a&lt;b&gt;c" becomes
    ''' "a&lt;&gt;c". A '&gt;' without an earlier '&lt;' is copied and leaves e at 0, and everything
    ''' after an unclosed '&lt;' is dropped. The result is written back through the ByRef argument,
    ''' and an empty string stays empty.
    ''' </summary>
    Sub HtmlConvert(ByRef sourcetext As String)
        Dim resulttext As String = ""
        Dim start_zeichen As String
        Dim stop_zeichen As String
        Dim i As Integer
        Dim e As Integer

        start_zeichen = "<"
        stop_zeichen = ">"
        e = 0
        For i = 1 To Len(sourcetext)
            If Mid(sourcetext, i, 1) = start_zeichen Then
                e = 1
                resulttext = resulttext & Mid(sourcetext, i, 1)
            Else
                If Mid(sourcetext, i, 1) = stop_zeichen Then
                    e = 0
                    resulttext = resulttext & Mid(sourcetext, i, 1)
                Else
                    If e = 0 Then
                        resulttext = resulttext & Mid(sourcetext, i, 1)
                    End If
                End If
            End If
        Next
        sourcetext = resulttext

    End Sub

    ''' <summary>
    ''' The request runs only when more than 12 hours have passed since DLversion. DLversion is
    ''' updated only after a response has been read, so a failure leaves it unchanged and the next
    ''' call tries again. Every exception, from WMI, the cast or the network, is swallowed by the
    ''' empty Catch.
    ''' </summary>
    Sub Get_DLversion()
        If DateDiff(DateInterval.Hour, DLversion, DateAndTime.Now) > 12 Then
            Try
                Dim strRequestUri As String = "https://updates.example/version.txt"
                Dim wrRequest As WebRequest
                Dim wpProxy As WebProxy
                Dim user_agent As String
                Dim checkversion As String
                Dim objReader As StreamReader
                Dim wrResponse As WebResponse
                wrRequest = WebRequest.Create(strRequestUri)
                ' The proxy is used only when it is enabled, its trimmed name is not blank and its
                ' port is positive. And does not short-circuit, so all three conditions are
                ' evaluated.
                If Config.UseProxy = True And Trim(Config.ProxyName) <> "" And Config.ProxyPort > 0 Then
                    wpProxy = New WebProxy(Trim(Config.ProxyName), Config.ProxyPort)
                    wpProxy.Credentials = New NetworkCredential(Trim(Config.ProxyUsername), Trim(Config.ProxyPassword))
                    wrRequest.Proxy = wpProxy
                End If

                ' check version
                checkversion = ""
                Dim mycpuspeed As String = ""
                Dim mycpuname As String = ""

                Dim query As ManagementObject
                Dim collection As ManagementClass = New ManagementClass("Win32_Processor")
                ' If there are several processor instances, each pass overwrites both values and
                ' the last one is kept. Str puts a leading space before a non-negative number.
                For Each query In collection.GetInstances()
                    mycpuspeed = Str(Convert.ToInt32(query.GetPropertyValue("MaxClockSpeed")))
                    mycpuname = Trim(query.GetPropertyValue("Name").ToString())
                Next

                ' The user agent is a comma-separated list: assembly name and product version,
                ' then a hyphen and the language code that Set_Language put in the label, then
                ' user name, machine name, CPU name, clock speed, memory in MB, screen size and OS
                ' version.
                user_agent = My.Application.Info.AssemblyName & " " & Application.ProductVersion & "-" & Status.ToolStripStatusLabel2.Text
                user_agent = user_agent & ", " & Environment.UserName & "," & Environment.MachineName
                user_agent = user_agent & ", " & mycpuname
                user_agent = user_agent & ", " & mycpuspeed
                ' Bytes divided by 1024 twice and truncated by Int give whole megabytes, e.g.
                ' 8589934592 bytes gives 8192.
                user_agent = user_agent & ", " & Int(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024).ToString
                user_agent = user_agent & ", " & My.Computer.Screen.Bounds.Width.ToString & "x" & My.Computer.Screen.Bounds.Height.ToString
                user_agent = user_agent & ", " & My.Computer.Info.OSVersion.ToString

                CType(wrRequest, Net.HttpWebRequest).UserAgent = user_agent

                wrResponse = wrRequest.GetResponse()
                ' The body is decoded as ASCII, so any byte above 127 becomes '?'.
                objReader = New StreamReader(wrResponse.GetResponseStream(), System.Text.Encoding.ASCII)
                checkversion = objReader.ReadToEnd
                objReader.Close()
                wrResponse.Close()

                My.Application.DoEvents()
                DLversion = DateAndTime.Now()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The first line of the language file holds the language names separated by '#'.
    ''' Config.Language is a zero-based index into that line, and the first three characters of the
    ''' chosen name go to the label. Each later line that is not blank and does not start with an
    ''' apostrophe has the form key#text0#text1..., and column 1 + Config.Language is stored in
    ''' q(key). With Config.Language = 1, the line "4#A#B#C" splits into 4, A, B, C, and q(4)
    ''' becomes "B".
    ''' </summary>
    Sub Set_Language()
        Dim zeile As String
        Dim suchstring1() As String
        Dim Fehler As String = Err.Description
        Dim f As Short
        Dim d As Short

        ' Only the open is checked for errors. With Resume Next, any later failure, such as a line
        ' with too few columns or a key that is not a number, skips only that statement.
        On Error Resume Next
        d = FreeFile()
        FileOpen(d, file_Lng, OpenMode.Input)
        If Err.Number <> 0 Then
            Fehler = Err.Description & ". Please check language file name: " & file_Lng
            MsgBox(Fehler, MsgBoxStyle.OkOnly)
            ' FileClose without arguments closes every file opened with FileOpen, not only d.
            FileClose()
            Exit Sub
        End If

        zeile = LineInput(d)
        suchstring1 = Split(zeile, "#")

        ' The number of languages is the number of '#' fields, i.e. UBound + 1.
        f = UBound(suchstring1) + 1
        Call Log(f & " Languages")

        Status.ToolStripStatusLabel2.Text = Mid(suchstring1(Config.Language), 1, 3)

        Do While EOF(d) = False
            zeile = LineInput(d)
            If Trim(zeile) <> "" And Mid(Trim(zeile), 1, 1) <> "'" Then
                suchstring1 = Split(zeile, "#")
                q(CShort(suchstring1(0))) = suchstring1(1 + Config.Language)
            End If
            Application.DoEvents()
        Loop
        ' Each q index used here has to appear in the language file; otherwise the control gets
        ' whatever q already holds at that index.
        Status.Button1.Text = q(1)
        Status.mnuBeenden.Text = q(2)

        Status.TabPage1.Text = q(4)
        Status.TabPage2.Text = q(5)
        Status.GroupBox1.Text = q(6)
        Status.GroupBox2.Text = q(7)
        Status.RadioButton1.Text = q(8)
        Status.RadioButton2.Text = q(9)
        Status.Label1.Text = q(11)
        Status.Label2.Text = q(10)
        Status.Label3.Text = q(14)
        Status.Label4.Text = q(15)
        Status.Label5.Text = q(16)
        Status.Label6.Text = q(17)

        Status.CheckBox1.Text = q(12)
        Status.CheckBox2.Text = q(13)
        Status.CheckBox3.Text = q(43)
        Status.CheckBox4.Text = q(45)
        Status.CheckBox5.Text = q(52)
        FileClose()
    End Sub

    ''' <summary>
    ''' Each message goes to the status label, to the top of the text box so the newest is first,
    ''' and to a line appended to file_Log that starts with the Now timestamp. OpenLog later reads
    ''' that timestamp back. Errors are ignored, so a failed file write still leaves the interface
    ''' updated.
    ''' </summary>
    Sub Log(Text As String)

        On Error Resume Next
        Dim slog As String
        Dim outfile As Short

        ' CRLF pairs are removed so each message takes exactly one log line.
        Text = Replace(Text, vbCrLf, "")

        Status.ToolStripStatusLabel1.Text = Text

        Status.TextBox1.Text = Now & " - " & Text & vbCrLf & Status.TextBox1.Text

        outfile = FreeFile()
        FileOpen(outfile, file_Log, OpenMode.Append)

        slog = Now & " - " & "LOG" & " - " & Text

        PrintLine(outfile, slog)

        FileClose(outfile)

    End Sub

    ''' <summary>
    ''' Defaults are set first, so any key missing from the ini keeps its default value. If the file
    ''' is absent, unreadable or empty, the defaults are saved, the language is loaded and q(260) is
    ''' logged. Otherwise the keys are read and save_Configfile rewrites the file with its fixed
    ''' layout, which keeps only the known keys. Set_Language is not called on that second path.
    ''' </summary>
    Sub load_Configfile()
        On Error Resume Next
        'load_Configfile ==========================
        Config.AutoUpdate = True
        Config.autoupdatetime = 60
        Config.autoupdate24 = True
        Config.autoupdatefrom = #9:00:00 AM#
        Config.autoupdateto = #5:45:00 PM#
        Config.Language = 1
        Config.AutoExit = False
        Config.UseProxy = False
        Config.ProxyName = ""
        Config.ProxyPort = 80
        Config.ProxyPassword = ""
        Config.ProxyUsername = ""
        Config.allow_negative_quotes = False

        Err.Clear()
        ' Dir returns an empty string when the file does not exist, so file_len is 0 in that case.
        Dim file_len As Integer = Len(Dir(file_Ini, vbNormal))
        If Err.Number <> 0 Or file_len = 0 Or FileLen(file_Ini) = 0 Then
            Config.Language = 1
            Call save_Configfile()
            Call Set_Language()
            Call Log(q(260))
        Else
            Dim filenumber As Integer
            filenumber = FreeFile()
            FileOpen(filenumber, file_Ini, OpenMode.Input)
            Dim line = ""
            Dim readfile = ""
            Do While Not EOF(filenumber)
                line = LineInput(filenumber)
                ' Lines are joined with "::" so every value ends at a "::" marker, including the
                ' last one.
                readfile = readfile & line & "::"
            Loop

            Dim checkstring As String
            checkstring = "autoupdate="
            If InStr(1, readfile, checkstring) <> 0 Then
                ' The value starts just after the key and ends before the next "::". For readfile
                ' "autoupdate=True::", the key is at 1 and the value starts at 12, the marker is
                ' at 16, and the length 16 - 12 = 4 gives "True", which is converted to Boolean
                ' implicitly.
                Config.AutoUpdate = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "autoupdatetime="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.autoupdatetime = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "autoupdate24="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.autoupdate24 = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "autoupdatefrom="
            If InStr(1, readfile, checkstring) <> 0 Then
                ' save_Configfile writes times as TimeOfDay strings such as "09:00:00", and the
                ' implicit conversion here turns them back into a Date.
                Config.autoupdatefrom = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "autoupdateto="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.autoupdateto = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "useproxy="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.UseProxy = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "proxyname="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.ProxyName = Trim(Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring))))
            End If

            checkstring = "proxyusername="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.ProxyUsername = Trim(Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring))))
            End If

            checkstring = "proxypassword="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.ProxyPassword = Trim(Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring))))
            End If

            checkstring = "proxyport="
            If InStr(1, readfile, checkstring) <> 0 Then
                ' A port that is not numeric makes CLng fail, Resume Next skips the assignment,
                ' and the default 80 is kept.
                Config.ProxyPort = CLng(Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring))))
            End If

            checkstring = "autoexit="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.AutoExit = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "allow_negative_quotes="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.allow_negative_quotes = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            End If

            checkstring = "language="
            If InStr(1, readfile, checkstring) <> 0 Then
                Config.Language = Mid(readfile, InStr(1, readfile, checkstring) + Len(checkstring), InStr(InStr(1, readfile, checkstring) + Len(checkstring), readfile, "::") - (InStr(1, readfile, checkstring) + Len(checkstring)))
            Else
                Config.Language = 1
            End If

            FileClose(filenumber)
            Call save_Configfile()
        End If

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Overwrites file_Ini with section headers and one key=value line for each setting, using the
    ''' key names that load_Configfile searches for. load_Configfile does not read the [Stats] lines
    ''' back. This routine has no error handler of its own.
    ''' </summary>
    Sub save_Configfile()
        Dim filenumber As Integer
        filenumber = FreeFile()
        FileOpen(filenumber, file_Ini, OpenMode.Output) 'File open for writing

        PrintLine(filenumber, "QuoteCompiler QCfetcher Ini File")
        PrintLine(filenumber, "")
        PrintLine(filenumber, "[Stats]")
        PrintLine(filenumber, "revision=" & Application.ProductVersion)
        PrintLine(filenumber, "source=QuoteCompiler")
        PrintLine(filenumber, "date=" & DateAndTime.Now())
        PrintLine(filenumber, "")
        PrintLine(filenumber, "[General]")
        PrintLine(filenumber, "language=" & Config.Language)
        PrintLine(filenumber, "autoexit=" & Config.AutoExit)
        PrintLine(filenumber, "")
        PrintLine(filenumber, "")
        PrintLine(filenumber, "[Download]")
        PrintLine(filenumber, "autoupdate=" & Config.AutoUpdate)
        PrintLine(filenumber, "autoupdatetime=" & Config.autoupdatetime)
        PrintLine(filenumber, "autoupdate24=" & Config.autoupdate24)
        ' Only the time of day is stored, e.g. 5:45 PM is written as "17:45:00".
        PrintLine(filenumber, "autoupdatefrom=" & Config.autoupdatefrom.TimeOfDay.ToString)
        PrintLine(filenumber, "autoupdateto=" & Config.autoupdateto.TimeOfDay.ToString)
        PrintLine(filenumber, "useproxy=" & Config.UseProxy)
        PrintLine(filenumber, "proxyname=" & Trim(Config.ProxyName))
        PrintLine(filenumber, "proxyport=" & Config.ProxyPort)
        PrintLine(filenumber, "proxyusername=" & Trim(Config.ProxyUsername))
        PrintLine(filenumber, "proxypassword=" & Trim(Config.ProxyPassword))
        PrintLine(filenumber, "allow_negative_quotes=" & Config.allow_negative_quotes)
        FileClose(filenumber) 'All done so close file

    End Sub

    ''' <summary>
    ''' Reads the date from the first 10 characters of the log's first line, which Log writes as its
    ''' timestamp. The log is copied to the same path with its last four characters (the extension)
    ''' removed and "_yyMMdd.log" added, e.g. app_yyMMdd.log. The live log is deleted once that date
    ''' is more than 15 days old.
    ''' </summary>
    Sub OpenLog()
        On Error Resume Next
        ' copies the log to a dated file and deletes logs that are older than 15 days
        Dim outfile As Short
        Dim dtLog As DateTime
        Dim logfile As String

        If File.Exists(file_Log) Then
            'Find out date from first logline
            outfile = FreeFile()
            FileOpen(outfile, file_Log, OpenMode.Input)
            ' If the text cannot be converted, Resume Next skips the assignment and dtLog keeps
            ' its default DateTime value.
            dtLog = Left(LineInput(outfile), 10)
            FileClose(outfile)
            'Copy log to a save log with a date
            logfile = Mid(file_Log, 1, (Len(file_Log) - 4)) & "_" & Format(dtLog, "yyMMdd") & ".log"
            ' An existing copy for the same date is deleted first, so the copy always holds the
            ' current log contents.
            If File.Exists(logfile) Then File.Delete(logfile)
            File.Copy(file_Log, logfile, True)

            'delete Logfile after 15 days
            If DateDiff(DateInterval.Day, DateAndTime.Now(), dtLog) < -15 Then
                Kill(file_Log)
                ' The wildcard deletes the dated copies from the previous year: in a year whose
                ' "yy" is 25, the pattern is name_24????.log. This runs only in this branch, so
                ' those copies are removed only when the live log is also deleted.
                Kill((Mid(file_Log, 1, (Len(file_Log) - 4)) & "_" & Format(Format(DateAndTime.Now(), "yy") - 1, "00") & "????.log"))
            End If
        End If
    End Sub

End Module
