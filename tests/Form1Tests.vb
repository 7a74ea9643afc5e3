Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Xml

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests run one at a time because they change the process's current directory and share the
''' IISStandIn module's counters and tray icon.
''' </summary>
Public Class Form1Tests

    ' The window as the program starts it: created, shown, and its Load run.
    Private Function Started() As Form1
        ' Showing the form and pumping messages once lets Load fill the boxes and labels before
        ' any assert reads them.
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' The window manager iconifies or restores the window, and the form hears of it a moment later.
    Private Sub Pump()
        Dim waited = Stopwatch.StartNew()
        ' The wait is a fixed second rather than a poll for a condition, so each Pump costs one
        ' second: the minimize test spends about six seconds in it (two rounds of three Pumps).
        Do Until waited.ElapsedMilliseconds > 1000
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Close(ByVal form As Form1)
        ' The tray icon is hidden before disposal because the minimize test leaves it visible.
        form.TrayIcon.Visible = False
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StartFillsBoxesAndLabels()
        Dim form = Started()
        For Each box In {form.txt_maxconnect, form.txt_iisconnections, form.txt_iisanonusers, form.txt_availmemory}
            Assert.Matches("^\d+$", box.Text)
        Next
        Assert.Equal("Server : " & Environment.MachineName, form.lbl_servername.Text)
        Assert.Matches("^System Uptime : \d+ Days, \d+ Hours$", form.lbl_serveruptime.Text)
        Assert.StartsWith("Today : ", form.lbl_today.Text)
        Assert.Equal("Username : " & Environment.UserName, form.lbl_user.Text)
        ' Every counter label and box must carry a tooltip; the XML test later expects that same
        ' text as each entry's Explanation.
        For Each control As Control In {form.lbl_maxconnect, form.lbl_iisconnections, form.lbl_iisanonusers, form.lbl_availmemory, form.txt_maxconnect, form.txt_iisconnections, form.txt_iisanonusers, form.txt_availmemory}
            Assert.NotEmpty(form.ToolTip1.GetToolTip(control))
        Next
        Close(form)
    End Sub

    <Fact>
    Public Sub RefreshButtonMenuAndTimerReadAgain()
        Dim form = Started()
        ' Three ways to refresh; the timer's protected OnTick is invoked through reflection so
        ' Tick fires without waiting the 15-second interval.
        Dim refreshes As Action() = {
            Sub() form.btn_refresh.PerformClick(),
            Sub() form.Menu_refresh.PerformClick(),
            Sub() GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.Timer1, {EventArgs.Empty})}
        For Each refresh In refreshes
            ' Emptying the box and label first proves the refresh rewrote them, rather than
            ' leaving what Load put there.
            form.txt_availmemory.Text = ""
            form.lbl_today.Text = ""
            refresh()
            Assert.Matches("^\d+$", form.txt_availmemory.Text)
            Assert.StartsWith("Today : ", form.lbl_today.Text)
        Next
        Assert.Equal(15000, form.Timer1.Interval)
        Assert.True(form.Timer1.Enabled)
        Close(form)
    End Sub

    <Fact>
    Public Sub WriteXmlOnWritesOnceAndOffOnlyMovesTheCheck()
        ' The form writes iisreport.xml to a relative path, so a fresh temporary folder is made
        ' current and the old directory is restored in Finally.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim before = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(folder)
        Try
            Dim form = Started()
            ' Typing "7" by hand shows that the first entry's Value comes from the box text, not
            ' from a new counter reading.
            form.txt_maxconnect.Text = "7"
            form.Menu_xml_on.PerformClick()
            Assert.True(form.Menu_xml_on.Checked)
            Assert.False(form.Menu_xml_off.Checked)

            Dim doc As New XmlDocument
            doc.Load("iisreport.xml")
            Dim entries = doc.DocumentElement.SelectNodes("IISINFO")
            ' Four entries, one per box, in the same order as the boxes list.
            Assert.Equal(4, entries.Count)
            Dim boxes = {form.txt_maxconnect, form.txt_iisconnections, form.txt_iisanonusers, form.txt_availmemory}
            For i = 0 To 3
                Assert.Equal(boxes(i).Text, entries(i)("Value").InnerText)
                Assert.NotEmpty(entries(i)("Name").InnerText)
                Assert.NotEmpty(entries(i)("Datetime").InnerText)
                Assert.Equal(form.ToolTip1.GetToolTip(boxes(i)), entries(i)("Explanation").InnerText)
            Next
            Assert.Equal("7", entries(0)("Value").InnerText)

            ' Not on a refresh, and not on Off.
            File.Delete("iisreport.xml")
            ' With the file deleted, neither a refresh nor clicking Off may write it again; only
            ' clicking On writes.
            form.btn_refresh.PerformClick()
            form.Menu_xml_off.PerformClick()
            Assert.False(File.Exists("iisreport.xml"))
            Assert.True(form.Menu_xml_off.Checked)
            Assert.False(form.Menu_xml_on.Checked)
            Close(form)
        Finally
            Directory.SetCurrentDirectory(before)
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsHelpAndCloseHelpHidesIt()
        Dim form = Started()
        form.Menu_about.PerformClick()
        Assert.True(form.pnl_help.Visible)
        Assert.True(form.btn_helpclose.Visible)
        Assert.False(form.GroupBox1.Visible)
        form.btn_helpclose.PerformClick()
        Assert.False(form.pnl_help.Visible)
        Assert.False(form.btn_helpclose.Visible)
        Assert.True(form.GroupBox1.Visible)
        Close(form)
    End Sub

    <Fact>
    Public Sub MinimizeGoesToTrayAndOpenOrDoubleClickBringsBack()
        ' The lambdas capture this variable, so on each round they act on the form started in that
        ' round.
        Dim form As Form1 = Nothing
        Dim minimizes As Action() = {
            Sub() form.Menu_minimize.PerformClick(),
            Sub() form.WindowState = FormWindowState.Minimized}
        Dim opens As Action() = {
            Sub() form.Menu_tray_open.PerformClick(),
            Sub() GetType(NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TrayIcon, {EventArgs.Empty})}
        ' Round 0 pairs the Minimize menu with the tray Open menu; round 1 sets WindowState
        ' directly and reopens through the tray icon's protected OnDoubleClick.
        For i = 0 To 1
            form = Started()
            Pump()
            minimizes(i)()
            Pump()
            Assert.False(form.ShowInTaskbar)
            Assert.True(form.TrayIcon.Visible)
            ' The tray text joins the title and two counts with line feeds, reading the box values
            ' at the moment of minimizing.
            Assert.Equal("IIS REPORTER" & Chr(10) & "Connections : " & form.txt_iisconnections.Text & Chr(10) & "Anon Connections : " & form.txt_iisanonusers.Text, form.TrayIcon.Text)
            opens(i)()
            Pump()
            Assert.Equal(FormWindowState.Normal, form.WindowState)
            Assert.True(form.ShowInTaskbar)
            Close(form)
        Next
    End Sub

    ' A connection to the stand-in's web server that has had the answer to one request.
    Private Function Connect(ByVal port As Integer, ByVal header As String) As TcpClient
        Dim client As New TcpClient("127.0.0.1", port)
        ' A non-empty header brings its own CRLF, and the final vbCrLf makes the blank line that
        ' ends the request and makes the server answer.
        Dim request = Encoding.ASCII.GetBytes("GET / HTTP/1.1" & vbCrLf & "Host: localhost" & vbCrLf & header & vbCrLf)
        client.GetStream().Write(request, 0, request.Length)
        Dim answer(255) As Byte
        ' Serve calls Count before it writes the answer, so once this read returns, the connection
        ' and its anonymous state are already counted.
        Assert.StartsWith("HTTP/1.1 200", Encoding.ASCII.GetString(answer, 0, client.GetStream().Read(answer, 0, answer.Length)))
        Return client
    End Function

    <Fact>
    Public Sub RefreshShowsWhatTheStandInCounted()
        Dim port = IISStandIn.IISStandIn.Start(0)
        ' One connection sends an Authorization header and two do not, giving 3 open connections,
        ' 2 anonymous and a maximum of 3.
        Dim clients = {Connect(port, "Authorization: Basic dTpw" & vbCrLf), Connect(port, ""), Connect(port, "")}
        Dim form = Started()
        form.btn_refresh.PerformClick()
        Assert.Equal({"3", "3", "2"}, {form.txt_maxconnect.Text, form.txt_iisconnections.Text, form.txt_iisanonusers.Text})

        Dim available = CLng(File.ReadAllLines("/proc/meminfo").First(Function(line) line.StartsWith("MemAvailable:")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(1)) \ 1024
        ' Available memory changes between reads, so a margin of 100 MB either way is allowed.
        Assert.InRange(CLng(form.txt_availmemory.Text), available - 100, available + 100)
        Dim uptime = TimeSpan.FromSeconds(Double.Parse(File.ReadAllText("/proc/uptime").Split(" "c)(0), CultureInfo.InvariantCulture))
        ' The label shows whole days and leftover whole hours: 100000 seconds gives 1 Day and 3
        ' Hours.
        Assert.Equal("System Uptime : " & uptime.Days & " Days, " & uptime.Hours & " Hours", form.lbl_serveruptime.Text)

        clients(1).Close()
        clients(2).Close()
        ' Closing the two anonymous clients is counted on server threads only after they see the
        ' stream end, so refresh is repeated for up to five seconds; the maximum stays 3 because
        ' it never decreases.
        Dim waited = Stopwatch.StartNew()
        Do
            form.btn_refresh.PerformClick()
        Loop Until form.txt_iisconnections.Text = "1" OrElse waited.ElapsedMilliseconds > 5000
        Assert.Equal({"3", "1", "0"}, {form.txt_maxconnect.Text, form.txt_iisconnections.Text, form.txt_iisanonusers.Text})
        clients(0).Close()
        Close(form)
    End Sub

End Class
