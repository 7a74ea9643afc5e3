' Stand-in for IIS and the Windows performance counters: not part of IIS Reporter.
' It creates the "Web Service", "Memory" and "System" counters that the reporter reads, keeps them
' current from a small web server on 127.0.0.1 and from /proc, and then runs the reporter in this
' same process, since Mono shows a category only to the process that created it.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module IISStandIn

    Private ReadOnly Gate As New Object
    Private open, anonymous, most As Long
    Private maxCounter, currentCounter, anonymousCounter, memoryCounter, uptimeCounter As PerformanceCounter

    ''' <summary>
    ''' The port is the first argument, else IIS_STANDIN_PORT, else 8080.
    ''' </summary>
    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim port = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("IIS_STANDIN_PORT"))
        Start(If(String.IsNullOrEmpty(port), 8080, CInt(port)))
        GetType(IISreporter.Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates the counters, starts the web server and the /proc readings, and returns the port
    ''' listened on (port 0 takes a free one).
    ''' </summary>
    Public Function Start(ByVal port As Integer) As Integer
        Dim web = Counters("Web Service", PerformanceCounterCategoryType.MultiInstance, "_Total", "Maximum Connections", "Current Connections", "Current Anonymous Users")
        maxCounter = web(0)
        currentCounter = web(1)
        anonymousCounter = web(2)
        memoryCounter = Counters("Memory", PerformanceCounterCategoryType.SingleInstance, "", "Available MBytes")(0)
        uptimeCounter = Counters("System", PerformanceCounterCategoryType.SingleInstance, "", "System Up Time")(0)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Background(Sub()
                       Do
                           Dim client = listener.AcceptTcpClient()
                           Background(Sub() Serve(client))
                       Loop
                   End Sub)
        ReadProc()
        Background(Sub()
                       Do
                           Thread.Sleep(1000)
                           ReadProc()
                       Loop
                   End Sub)
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Function Counters(ByVal category As String, ByVal type As PerformanceCounterCategoryType, ByVal instance As String, ByVal ParamArray names As String()) As PerformanceCounter()
        Dim data As New CounterCreationDataCollection
        For Each name In names
            data.Add(New CounterCreationData(name, name, PerformanceCounterType.NumberOfItems64))
        Next
        PerformanceCounterCategory.Create(category, category, type, data)
        Return Array.ConvertAll(names, Function(name) New PerformanceCounter(category, name, instance, False))
    End Function

    Private Sub Background(ByVal work As ThreadStart)
        Dim worker As New Thread(work)
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' A connection counts while it is open, and as anonymous while its last request carried no
    ''' Authorization header. Each request gets a short 200 answer.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Count(1, 0)
        Dim anonymousHere = 0
        Dim authorized = False
        Try
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream)
            Dim line = reader.ReadLine()
            Do Until line Is Nothing
                If line.StartsWith("Authorization:", StringComparison.OrdinalIgnoreCase) Then authorized = True
                If line = "" Then
                    Count(0, If(authorized, 0, 1) - anonymousHere)
                    anonymousHere = If(authorized, 0, 1)
                    authorized = False
                    Dim answer = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 2" & vbCrLf & vbCrLf & "OK")
                    stream.Write(answer, 0, answer.Length)
                End If
                line = reader.ReadLine()
            Loop
        Catch ex As IOException
        Finally
            client.Close()
            Count(-1, -anonymousHere)
        End Try
    End Sub

    Private Sub Count(ByVal connections As Integer, ByVal anonymousUsers As Integer)
        SyncLock Gate
            open += connections
            anonymous += anonymousUsers
            most = Math.Max(most, open)
            maxCounter.RawValue = most
            currentCounter.RawValue = open
            anonymousCounter.RawValue = anonymous
        End SyncLock
    End Sub

    ''' <summary>
    ''' Available MBytes is MemAvailable (kB) / 1024; System Up Time is /proc/uptime's first field, in
    ''' seconds.
    ''' </summary>
    Private Sub ReadProc()
        For Each line In File.ReadAllLines("/proc/meminfo")
            If line.StartsWith("MemAvailable:") Then memoryCounter.RawValue = CLng(line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(1)) \ 1024
        Next
        uptimeCounter.RawValue = CLng(Math.Floor(Double.Parse(File.ReadAllText("/proc/uptime").Split(" "c)(0), Globalization.CultureInfo.InvariantCulture)))
    End Sub

End Module
