Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_servername As System.Windows.Forms.Label
    Friend WithEvents lbl_serveruptime As System.Windows.Forms.Label
    Friend WithEvents txt_iisanonusers As System.Windows.Forms.TextBox
    Friend WithEvents txt_iisconnections As System.Windows.Forms.TextBox
    Friend WithEvents lbl_today As System.Windows.Forms.Label
    Friend WithEvents lbl_user As System.Windows.Forms.Label
    Friend WithEvents btn_helpclose As System.Windows.Forms.Button
    Friend WithEvents pnl_help As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lbl_availmemory As System.Windows.Forms.Label
    Friend WithEvents txt_availmemory As System.Windows.Forms.TextBox
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Menu_tray_open As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_tray_exit As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lbl_iisanonusers As System.Windows.Forms.Label
    Friend WithEvents lbl_iisconnections As System.Windows.Forms.Label
    Friend WithEvents Menu_file As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_minimize As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_exit As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_help As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_about As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_options As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_refresh As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_xml_write As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_xml_on As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_xml_off As System.Windows.Forms.MenuItem
    Friend WithEvents btn_refresh As System.Windows.Forms.Button
    Friend WithEvents btn_exit As System.Windows.Forms.Button
    Friend WithEvents txt_maxconnect As System.Windows.Forms.TextBox
    Friend WithEvents lbl_maxconnect As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Menu_file = New System.Windows.Forms.MenuItem
        Me.Menu_minimize = New System.Windows.Forms.MenuItem
        Me.Menu_exit = New System.Windows.Forms.MenuItem
        Me.Menu_help = New System.Windows.Forms.MenuItem
        Me.Menu_about = New System.Windows.Forms.MenuItem
        Me.Menu_options = New System.Windows.Forms.MenuItem
        Me.Menu_refresh = New System.Windows.Forms.MenuItem
        Me.Menu_xml_write = New System.Windows.Forms.MenuItem
        Me.Menu_xml_on = New System.Windows.Forms.MenuItem
        Me.Menu_xml_off = New System.Windows.Forms.MenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_availmemory = New System.Windows.Forms.TextBox
        Me.lbl_availmemory = New System.Windows.Forms.Label
        Me.txt_iisanonusers = New System.Windows.Forms.TextBox
        Me.txt_iisconnections = New System.Windows.Forms.TextBox
        Me.txt_maxconnect = New System.Windows.Forms.TextBox
        Me.lbl_iisanonusers = New System.Windows.Forms.Label
        Me.lbl_iisconnections = New System.Windows.Forms.Label
        Me.lbl_maxconnect = New System.Windows.Forms.Label
        Me.pnl_help = New System.Windows.Forms.Panel
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.btn_refresh = New System.Windows.Forms.Button
        Me.lbl_servername = New System.Windows.Forms.Label
        Me.lbl_serveruptime = New System.Windows.Forms.Label
        Me.btn_exit = New System.Windows.Forms.Button
        Me.lbl_today = New System.Windows.Forms.Label
        Me.lbl_user = New System.Windows.Forms.Label
        Me.btn_helpclose = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.Menu_tray_open = New System.Windows.Forms.MenuItem
        Me.Menu_tray_exit = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.pnl_help.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_file, Me.Menu_help, Me.Menu_options})
        '
        'Menu_file
        '
        Me.Menu_file.Index = 0
        Me.Menu_file.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_minimize, Me.Menu_exit})
        Me.Menu_file.Text = "File"
        '
        'Menu_minimize
        '
        Me.Menu_minimize.Index = 0
        Me.Menu_minimize.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.Menu_minimize.Text = "Minimize"
        '
        'Menu_exit
        '
        Me.Menu_exit.Index = 1
        Me.Menu_exit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.Menu_exit.Text = "Exit"
        '
        'Menu_help
        '
        Me.Menu_help.Index = 1
        Me.Menu_help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_about})
        Me.Menu_help.Text = "Help"
        '
        'Menu_about
        '
        Me.Menu_about.Index = 0
        Me.Menu_about.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.Menu_about.Text = "About"
        '
        'Menu_options
        '
        Me.Menu_options.Index = 2
        Me.Menu_options.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_refresh, Me.Menu_xml_write})
        Me.Menu_options.Text = "Options"
        '
        'Menu_refresh
        '
        Me.Menu_refresh.Index = 0
        Me.Menu_refresh.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.Menu_refresh.Text = "Refresh now"
        '
        'Menu_xml_write
        '
        Me.Menu_xml_write.Index = 1
        Me.Menu_xml_write.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_xml_on, Me.Menu_xml_off})
        Me.Menu_xml_write.Text = "Write XML"
        '
        'Menu_xml_on
        '
        Me.Menu_xml_on.Index = 0
        Me.Menu_xml_on.Text = "On"
        '
        'Menu_xml_off
        '
        Me.Menu_xml_off.Checked = True
        Me.Menu_xml_off.Index = 1
        Me.Menu_xml_off.Text = "Off"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_availmemory)
        Me.GroupBox1.Controls.Add(Me.lbl_availmemory)
        Me.GroupBox1.Controls.Add(Me.txt_iisanonusers)
        Me.GroupBox1.Controls.Add(Me.txt_iisconnections)
        Me.GroupBox1.Controls.Add(Me.txt_maxconnect)
        Me.GroupBox1.Controls.Add(Me.lbl_iisanonusers)
        Me.GroupBox1.Controls.Add(Me.lbl_iisconnections)
        Me.GroupBox1.Controls.Add(Me.lbl_maxconnect)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 192)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'txt_availmemory
        '
        Me.txt_availmemory.Location = New System.Drawing.Point(184, 96)
        Me.txt_availmemory.Name = "txt_availmemory"
        Me.txt_availmemory.TabIndex = 7
        Me.txt_availmemory.Text = ""
        '
        'lbl_availmemory
        '
        Me.lbl_availmemory.Location = New System.Drawing.Point(8, 96)
        Me.lbl_availmemory.Name = "lbl_availmemory"
        Me.lbl_availmemory.TabIndex = 6
        Me.lbl_availmemory.Text = "Available Memory"
        '
        'txt_iisanonusers
        '
        Me.txt_iisanonusers.Location = New System.Drawing.Point(184, 72)
        Me.txt_iisanonusers.Name = "txt_iisanonusers"
        Me.txt_iisanonusers.TabIndex = 5
        Me.txt_iisanonusers.Text = ""
        '
        'txt_iisconnections
        '
        Me.txt_iisconnections.Location = New System.Drawing.Point(184, 48)
        Me.txt_iisconnections.Name = "txt_iisconnections"
        Me.txt_iisconnections.TabIndex = 4
        Me.txt_iisconnections.Text = ""
        '
        'txt_maxconnect
        '
        Me.txt_maxconnect.Location = New System.Drawing.Point(184, 24)
        Me.txt_maxconnect.Name = "txt_maxconnect"
        Me.txt_maxconnect.TabIndex = 3
        Me.txt_maxconnect.Text = ""
        '
        'lbl_iisanonusers
        '
        Me.lbl_iisanonusers.Location = New System.Drawing.Point(8, 72)
        Me.lbl_iisanonusers.Name = "lbl_iisanonusers"
        Me.lbl_iisanonusers.Size = New System.Drawing.Size(168, 23)
        Me.lbl_iisanonusers.TabIndex = 2
        Me.lbl_iisanonusers.Text = "Current IIS Anonymous Users"
        '
        'lbl_iisconnections
        '
        Me.lbl_iisconnections.Location = New System.Drawing.Point(8, 48)
        Me.lbl_iisconnections.Name = "lbl_iisconnections"
        Me.lbl_iisconnections.Size = New System.Drawing.Size(144, 23)
        Me.lbl_iisconnections.TabIndex = 1
        Me.lbl_iisconnections.Text = "Current IIS Connections"
        '
        'lbl_maxconnect
        '
        Me.lbl_maxconnect.Location = New System.Drawing.Point(8, 24)
        Me.lbl_maxconnect.Name = "lbl_maxconnect"
        Me.lbl_maxconnect.Size = New System.Drawing.Size(152, 23)
        Me.lbl_maxconnect.TabIndex = 0
        Me.lbl_maxconnect.Text = "Maximum Connections"
        '
        'pnl_help
        '
        Me.pnl_help.Controls.Add(Me.RichTextBox1)
        Me.pnl_help.Location = New System.Drawing.Point(8, 8)
        Me.pnl_help.Name = "pnl_help"
        Me.pnl_help.Size = New System.Drawing.Size(312, 168)
        Me.pnl_help.TabIndex = 8
        Me.pnl_help.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 8)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(296, 152)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = "IIS Reporter" & Chr(10) & Chr(10) & "Created by : Alex Sample" & Chr(10) & Chr(10) & "Help : www.reporter-author.example/iis" & Chr(10) & Chr(10) & "Contact : contact@reporter-author.example" & Chr(10) & Chr(10) & "Description: This application was developed for IIS administr" & _
        "ators" & Chr(10) & "To be able to monitor stats and info for the specific IIS box"
        '
        'btn_refresh
        '
        Me.btn_refresh.Location = New System.Drawing.Point(344, 8)
        Me.btn_refresh.Name = "btn_refresh"
        Me.btn_refresh.TabIndex = 2
        Me.btn_refresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.btn_refresh, "Refresh all info")
        '
        'lbl_servername
        '
        Me.lbl_servername.Location = New System.Drawing.Point(8, 200)
        Me.lbl_servername.Name = "lbl_servername"
        Me.lbl_servername.Size = New System.Drawing.Size(208, 23)
        Me.lbl_servername.TabIndex = 3
        Me.lbl_servername.Text = "Server Name : "
        Me.ToolTip1.SetToolTip(Me.lbl_servername, "Current Server")
        '
        'lbl_serveruptime
        '
        Me.lbl_serveruptime.Location = New System.Drawing.Point(8, 224)
        Me.lbl_serveruptime.Name = "lbl_serveruptime"
        Me.lbl_serveruptime.Size = New System.Drawing.Size(208, 23)
        Me.lbl_serveruptime.TabIndex = 4
        Me.lbl_serveruptime.Text = "Server Uptime : "
        Me.ToolTip1.SetToolTip(Me.lbl_serveruptime, "Current Server Uptime")
        '
        'btn_exit
        '
        Me.btn_exit.Location = New System.Drawing.Point(344, 40)
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.TabIndex = 5
        Me.btn_exit.Text = "Exit"
        Me.ToolTip1.SetToolTip(Me.btn_exit, "Exit - Close program")
        '
        'lbl_today
        '
        Me.lbl_today.Location = New System.Drawing.Point(224, 200)
        Me.lbl_today.Name = "lbl_today"
        Me.lbl_today.Size = New System.Drawing.Size(184, 23)
        Me.lbl_today.TabIndex = 7
        Me.lbl_today.Text = "Today : "
        Me.ToolTip1.SetToolTip(Me.lbl_today, "Date and Time")
        '
        'lbl_user
        '
        Me.lbl_user.Location = New System.Drawing.Point(224, 224)
        Me.lbl_user.Name = "lbl_user"
        Me.lbl_user.Size = New System.Drawing.Size(192, 23)
        Me.lbl_user.TabIndex = 8
        Me.lbl_user.Text = "User :"
        Me.ToolTip1.SetToolTip(Me.lbl_user, "Current User Logged in")
        '
        'btn_helpclose
        '
        Me.btn_helpclose.ForeColor = System.Drawing.Color.Brown
        Me.btn_helpclose.Location = New System.Drawing.Point(344, 72)
        Me.btn_helpclose.Name = "btn_helpclose"
        Me.btn_helpclose.TabIndex = 9
        Me.btn_helpclose.Text = "Close Help"
        Me.ToolTip1.SetToolTip(Me.btn_helpclose, "Close Help screen")
        Me.btn_helpclose.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'TrayIcon
        '
        Me.TrayIcon.ContextMenu = Me.ContextMenu1
        Me.TrayIcon.Icon = CType(resources.GetObject("TrayIcon.Icon"), System.Drawing.Icon)
        Me.TrayIcon.Text = "IIS Reporter"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_tray_open, Me.Menu_tray_exit})
        '
        'Menu_tray_open
        '
        Me.Menu_tray_open.Index = 0
        Me.Menu_tray_open.Text = "Open"
        '
        'Menu_tray_exit
        '
        Me.Menu_tray_exit.Index = 1
        Me.Menu_tray_exit.Text = "Exit"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 251)
        Me.Controls.Add(Me.btn_helpclose)
        Me.Controls.Add(Me.lbl_user)
        Me.Controls.Add(Me.lbl_today)
        Me.Controls.Add(Me.btn_exit)
        Me.Controls.Add(Me.lbl_serveruptime)
        Me.Controls.Add(Me.lbl_servername)
        Me.Controls.Add(Me.btn_refresh)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnl_help)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IIS Reporter"
        Me.GroupBox1.ResumeLayout(False)
        Me.pnl_help.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
