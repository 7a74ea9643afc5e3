' Reads IIS Web Service counters, free memory and system uptime, shows them on the form, and can
' save the four counter values to an XML file. iisreport is the one refresh path: it calls perfmon
' for each counter, then fills the labels and the tray icon text. Form load, the refresh button,
' the refresh menu and a 15-second timer all call it. WriteXml reads the text boxes back, so it
' saves whatever the last refresh left there. Minimizing moves the window off the taskbar to a
' tray icon whose tooltip repeats the connection counts.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' These explanation strings feed both the tooltips set in Form1_Load and the Explanation
    ''' elements in WriteXml. The label click handlers carry their own copies of the text, so
    ''' editing a string here does not change those message boxes.
    ''' </summary>
    Dim conpersec As String = "The rate that connections using the Web service are being attempted."
    Dim curcon As String = "Current Connections is the current number of connections established with the Web service."
    Dim curanonusers As String = "Current Anonymous Users is the number of users who currently have an anonymous connection using the Web service."
    Dim memory As String = "Amount of free memory in MBytes"
    Dim maxconnect As String = "Maximum Connections is the maximum number of simultaneous connections established with the Web service."


    ''' <summary>
    ''' Appends ".xml" to pFileName, so a bare name like "iisreport" resolves against the current
    ''' working directory. Uptime, server name and user are not written; only the four counter text
    ''' boxes are.
    ''' </summary>
    Public Sub WriteXml(ByVal pFileName As String)

        Dim writer As XmlTextWriter = Nothing
        Try
            ' The parameterless UTF8Encoding writes no byte-order mark.
            writer = New XmlTextWriter(pFileName & ".xml", New System.Text.UTF8Encoding())

            writer.Formatting = Formatting.Indented
            writer.Indentation = 4

            writer.WriteStartDocument()
            writer.WriteComment("Produced from IIS Reporter on " & Now.ToString)

            ' Opens the root element IISInfo with prefix IISReporter bound to the given namespace;
            ' the IISINFO entries below are nested inside it.
            writer.WriteStartElement("IISReporter", "IISInfo", "http://www.reporter-author.example/iis")

            writer.WriteStartElement("IISINFO")
            writer.WriteElementString("Name", "Maximum Connections")
            writer.WriteElementString("Value", txt_maxconnect.Text)
            ' Now is a Date, converted implicitly to a string in the current culture's format. It
            ' is read again for each entry, so the four timestamps can differ slightly.
            writer.WriteElementString("Datetime", Now)
            writer.WriteElementString("Explanation", maxconnect)
            writer.WriteEndElement()

            writer.WriteStartElement("IISINFO")
            writer.WriteElementString("Name", "Current Connections")
            writer.WriteElementString("Value", txt_iisconnections.Text)
            writer.WriteElementString("Datetime", Now)
            writer.WriteElementString("Explanation", curcon)
            writer.WriteEndElement()

            writer.WriteStartElement("IISINFO")
            writer.WriteElementString("Name", "Current Anonymous Connections")
            writer.WriteElementString("Value", txt_iisanonusers.Text)
            writer.WriteElementString("Datetime", Now)
            writer.WriteElementString("Explanation", curanonusers)
            writer.WriteEndElement()

            writer.WriteStartElement("IISINFO")
            writer.WriteElementString("Name", "Available MBytes")
            writer.WriteElementString("Value", txt_availmemory.Text)
            writer.WriteElementString("Datetime", Now)
            writer.WriteElementString("Explanation", memory)
            writer.WriteEndElement()


            ' WriteEndDocument closes the still-open root element before the flush.
            writer.WriteEndDocument()

            writer.Flush()
            writer.Close()
        Catch pException As System.IO.IOException
            ' The two exception types are shown differently: XML errors add the line number and
            ' title the box with the full file name.
            MsgBox(pException.Message, MsgBoxStyle.Exclamation, pFileName)
        Catch pException As System.Xml.XmlException
            MsgBox(pException.Message & " (line " & pException.LineNumber & ")", MsgBoxStyle.Exclamation, pFileName & ".xml")
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try


    End Sub

    ''' <summary>
    ''' The return type is Object: the counter value, or the exception's message if the read fails.
    ''' </summary>
    Public Function perfmon(ByVal category As String, ByVal counter As String)

        ' Creates a new counter on each call and disposes it in Finally. Web Service reads the
        ' "_Total" instance, summed over all sites. Memory is single-instance, so it uses an empty
        ' instance name; other categories keep the default.
        Dim PerfCounter As New Diagnostics.PerformanceCounter
        With PerfCounter
            .CategoryName = category
            .CounterName = counter
            If category = "Web Service" Then .InstanceName = "_Total"
            If category = "Memory" Then .InstanceName = ""
        End With
        Try
            ' RawValue is the uncalculated sample, which suits these instantaneous counts. Any
            ' failure to find the category, counter or instance surfaces here and comes back as
            ' message text instead of a number.
            Return PerfCounter.RawValue
        Catch ex As Exception
            Return ex.Message
        Finally
            PerfCounter.Dispose()
        End Try
    End Function
    Public Sub iisreport()
        Try
            ' The Object result goes straight into Text, so a failed read shows its error message
            ' in the box. That message also flows into the tray text and any later XML file.
            txt_maxconnect.Text = perfmon("Web Service", "Maximum Connections")
            txt_iisconnections.Text = perfmon("Web Service", "Current Connections")
            txt_iisanonusers.Text = perfmon("Web Service", "Current Anonymous Users")
            txt_availmemory.Text = perfmon("Memory", "Available MBytes")


            Try
                ' System Up Time is an elapsed-time counter, and its first NextValue only primes
                ' the sample. The second call returns seconds; for example, 273600 gives 3 Days, 4
                ' Hours, with minutes dropped.
                Dim cpCounter As New PerformanceCounter("System", "System Up Time")
                cpCounter.NextValue()
                Dim uptime As TimeSpan = TimeSpan.FromSeconds(cpCounter.NextValue)
                cpCounter.Dispose()
                lbl_serveruptime.Text = "System Uptime : " & uptime.Days & " Days, " & uptime.Hours & " Hours"
            Catch ex As Exception
                lbl_serveruptime.Text = "System Uptime : " & ex.Message
            End Try
            lbl_servername.Text = "Server : " & System.Environment.MachineName
            lbl_today.Text = "Today : " & Now
            ' NotifyIcon.Text throws above 63 characters. The fixed text here takes 47, which leaves
            ' 16 for both counts together; a failed read's message is longer, so the text is cut.
            TrayIcon.Text = Strings.Left("IIS REPORTER" & Chr(10) & "Connections : " & txt_iisconnections.Text & Chr(10) & "Anon Connections : " & txt_iisanonusers.Text, 63)
            Try
                ' A failure to read the user name is shown in the label, not raised.
                lbl_user.Text = "Username : " & System.Environment.UserName
            Catch ex As Exception
                lbl_user.Text = ex.ToString
            End Try
        Catch ex As Exception
            Throw ex
        End Try


    End Sub


    ''' <summary>
    ''' Attached to Timer1.Tick with AddHandler in Form1_Load rather than through Handles. It runs
    ''' on the UI thread every 15 seconds.
    ''' </summary>
    Public Sub OnTimer(ByVal source As Object, ByVal e As EventArgs)
        iisreport()
    End Sub
    Private Sub MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs)


        ' End terminates the process at once, without the form closing normally.
        TrayIcon.Visible = True
        TrayIcon.Text = "IIS REPORTER"

        End

    End Sub

    Private Sub btn_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_refresh.Click
        iisreport()
    End Sub

    ''' <summary>
    ''' Hides the whole window when it is minimized; TrayIcon_DoubleClick calls Show to undo this.
    ''' </summary>
    Private Sub form1_resize(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If

    End Sub

    Private Sub Btn_exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        ' Hiding the tray icon before End keeps it from lingering in the notification area after
        ' the process stops.
        TrayIcon.Visible = False
        End

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Each value gets the same tooltip on its label and on its text box.
            ToolTip1.SetToolTip(Me.lbl_iisanonusers, curanonusers)
            ToolTip1.SetToolTip(Me.lbl_maxconnect, maxconnect)
            ToolTip1.SetToolTip(Me.lbl_iisconnections, curcon)
            ToolTip1.SetToolTip(Me.lbl_availmemory, memory)
            ToolTip1.SetToolTip(Me.txt_availmemory, memory)
            ToolTip1.SetToolTip(Me.txt_iisanonusers, curanonusers)
            ToolTip1.SetToolTip(Me.txt_iisconnections, curcon)
            ToolTip1.SetToolTip(Me.txt_maxconnect, maxconnect)

            ' Refreshes once before the timer starts, so values appear without waiting 15 seconds.
            ' The handler is attached after Start, which still works because Tick cannot fire
            ' until Load returns to the message loop.
            iisreport()
            Timer1.Enabled = True
            Timer1.Start()
            Timer1.Interval = 15000
            AddHandler Timer1.Tick, AddressOf OnTimer
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btn_helpclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_helpclose.Click
        ' The help panel and GroupBox1 swap places; Menu_about_Click does the reverse.
        pnl_help.Visible = False
        btn_helpclose.Visible = False
        GroupBox1.Visible = True

    End Sub

    Private Sub Menu_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_about.Click
        btn_helpclose.Visible = True
        pnl_help.Visible = True
        GroupBox1.Visible = False


    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        ' When minimized, the window leaves the taskbar and the tray icon takes over. Its text
        ' uses the same 63-character cut as iisreport.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
            TrayIcon.Visible = True
            TrayIcon.Text = Strings.Left("IIS REPORTER" & Chr(10) & "Connections : " & txt_iisconnections.Text & Chr(10) & "Anon Connections : " & txt_iisanonusers.Text, 63)
        End If

    End Sub

    Private Sub Menu_tray_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_tray_open.Click
        ' Mono brings an iconified window back only once it is on the taskbar again.
        Me.ShowInTaskbar = True
        ' Restoring the window state after re-enabling the taskbar entry brings the window back.
        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub Menu_tray_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_tray_exit.Click
        TrayIcon.Visible = False
        End
    End Sub

    Private Sub Menu_minimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_minimize.Click
        ' The tray text is built exactly as in iisreport and Form1_SizeChanged, so it stays within
        ' the tooltip limit.
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        TrayIcon.Visible = True
        TrayIcon.Text = Strings.Left("IIS REPORTER" & Chr(10) & "Connections : " & txt_iisconnections.Text & Chr(10) & "Anon Connections : " & txt_iisanonusers.Text, 63)

    End Sub

    Private Sub TrayIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayIcon.DoubleClick
        ' Show is needed first because form1_resize may have hidden the window rather than only
        ' minimizing it.
        Me.Show()
        Me.ShowInTaskbar = True
        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub lbl_maxconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_maxconnect.Click
        MessageBox.Show("Explanation : Maximum Connections is the maximum number of simultaneous connections established with the Web service.", "Maximum Connections")

    End Sub

    Private Sub lbl_iisconnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_iisconnections.Click
        MessageBox.Show("Explanation : Current Connections is the current number of connections established with the Web service.", "Current Connections.")
    End Sub

    Private Sub lbl_iisanonusers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_iisanonusers.Click
        MessageBox.Show("Explanation : Current Anonymous Users is the number of users who currently have an anonymous connection using the Web service.", "Current Anonymous Users.")

    End Sub

    Private Sub lbl_availmemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_availmemory.Click
        ' Unlike the other labels, this message differs from the memory field's text used for the
        ' tooltip and the XML.
        MessageBox.Show("Explanation : Amount of Free memory available.", "Free System Memory in MBytes.")

    End Sub

    Private Sub Menu_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_refresh.Click
        iisreport()

    End Sub

    Private Sub Menu_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_exit.Click
        TrayIcon.Visible = False
        End
    End Sub

    Private Sub Menu_xml_on_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_xml_on.Click
        ' Checking the menu writes one snapshot at once to iisreport.xml. Nothing in the timer or
        ' refresh path reads this check state, so later refreshes do not rewrite the file.
        Menu_xml_on.Checked = True
        Menu_xml_off.Checked = False
        WriteXml("iisreport")

    End Sub

    Private Sub Menu_xml_off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_xml_off.Click
        ' This only flips the check marks; no file is deleted or changed.
        Menu_xml_off.Checked = True
        Menu_xml_on.Checked = False

    End Sub
End Class
