<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWifi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWifi))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_Connect = New System.Windows.Forms.Button()
        Me.tb_IP = New System.Windows.Forms.TextBox()
        Me.tb_port = New System.Windows.Forms.TextBox()
        Me.tb_Config = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tb_SSID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tb_wifipasswd = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CB_DHCP = New System.Windows.Forms.CheckBox()
        Me.tb_wifiip = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tb_wifimask = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tb_wifigateway = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnGetWiFiConfig = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_SetADMS = New System.Windows.Forms.Button()
        Me.btn_GetADMS = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_Port = New System.Windows.Forms.TextBox()
        Me.txt_URLAddress = New System.Windows.Forms.TextBox()
        Me.txt_IPAddress = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.WebSerURLModel_selete = New System.Windows.Forms.DomainUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_SetGPRS = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_HTserver = New System.Windows.Forms.TextBox()
        Me.btnGetGPRSConfig = New System.Windows.Forms.Button()
        Me.txt_LinkPWD = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_APNname = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_AccessNum = New System.Windows.Forms.TextBox()
        Me.txt_UserName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(36, 517)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Label1"
        '
        'bt_Connect
        '
        Me.bt_Connect.Location = New System.Drawing.Point(233, 74)
        Me.bt_Connect.Name = "bt_Connect"
        Me.bt_Connect.Size = New System.Drawing.Size(75, 23)
        Me.bt_Connect.TabIndex = 2
        Me.bt_Connect.Text = "Connect"
        Me.bt_Connect.UseVisualStyleBackColor = True
        '
        'tb_IP
        '
        Me.tb_IP.Location = New System.Drawing.Point(33, 76)
        Me.tb_IP.Name = "tb_IP"
        Me.tb_IP.Size = New System.Drawing.Size(93, 20)
        Me.tb_IP.TabIndex = 0
        Me.tb_IP.Text = "192.168.1.201"
        '
        'tb_port
        '
        Me.tb_port.Location = New System.Drawing.Point(132, 76)
        Me.tb_port.Name = "tb_port"
        Me.tb_port.Size = New System.Drawing.Size(39, 20)
        Me.tb_port.TabIndex = 1
        Me.tb_port.Text = "4370"
        Me.tb_port.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_Config
        '
        Me.tb_Config.Location = New System.Drawing.Point(19, 72)
        Me.tb_Config.Multiline = True
        Me.tb_Config.Name = "tb_Config"
        Me.tb_Config.ReadOnly = True
        Me.tb_Config.Size = New System.Drawing.Size(273, 93)
        Me.tb_Config.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Current Configuration"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(243, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Enter LAN IP and Port number then Click Connect"
        '
        'tb_SSID
        '
        Me.tb_SSID.Location = New System.Drawing.Point(415, 15)
        Me.tb_SSID.Name = "tb_SSID"
        Me.tb_SSID.Size = New System.Drawing.Size(145, 20)
        Me.tb_SSID.TabIndex = 3
        Me.tb_SSID.Text = "mywifiname"
        Me.ToolTip1.SetToolTip(Me.tb_SSID, "SSID of the Wireless Network")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(351, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "SSID"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(580, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 22)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Set WiFi "
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tb_wifipasswd
        '
        Me.tb_wifipasswd.Location = New System.Drawing.Point(415, 44)
        Me.tb_wifipasswd.Name = "tb_wifipasswd"
        Me.tb_wifipasswd.Size = New System.Drawing.Size(144, 20)
        Me.tb_wifipasswd.TabIndex = 4
        Me.tb_wifipasswd.Text = "mywifipassword"
        Me.ToolTip1.SetToolTip(Me.tb_wifipasswd, "Password for the Wireless Network")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(351, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Password"
        '
        'CB_DHCP
        '
        Me.CB_DHCP.AutoSize = True
        Me.CB_DHCP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CB_DHCP.Location = New System.Drawing.Point(351, 74)
        Me.CB_DHCP.Name = "CB_DHCP"
        Me.CB_DHCP.Size = New System.Drawing.Size(77, 17)
        Me.CB_DHCP.TabIndex = 5
        Me.CB_DHCP.Text = "DHCP       "
        Me.ToolTip1.SetToolTip(Me.CB_DHCP, "Tick if using DHCP")
        Me.CB_DHCP.UseVisualStyleBackColor = True
        '
        'tb_wifiip
        '
        Me.tb_wifiip.Location = New System.Drawing.Point(415, 100)
        Me.tb_wifiip.Name = "tb_wifiip"
        Me.tb_wifiip.Size = New System.Drawing.Size(108, 20)
        Me.tb_wifiip.TabIndex = 6
        Me.tb_wifiip.Text = "192.168.1.202"
        Me.ToolTip1.SetToolTip(Me.tb_wifiip, "The wireless IP address for the clock, example 192.168.1.200")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(351, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "IP Address"
        '
        'tb_wifimask
        '
        Me.tb_wifimask.Location = New System.Drawing.Point(415, 133)
        Me.tb_wifimask.Name = "tb_wifimask"
        Me.tb_wifimask.Size = New System.Drawing.Size(108, 20)
        Me.tb_wifimask.TabIndex = 7
        Me.tb_wifimask.Text = "255.255.255.0"
        Me.ToolTip1.SetToolTip(Me.tb_wifimask, "The subnet for the wirless network, usually 255.255.255.0")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(351, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "SubNet"
        '
        'tb_wifigateway
        '
        Me.tb_wifigateway.Location = New System.Drawing.Point(415, 168)
        Me.tb_wifigateway.Name = "tb_wifigateway"
        Me.tb_wifigateway.Size = New System.Drawing.Size(108, 20)
        Me.tb_wifigateway.TabIndex = 8
        Me.tb_wifigateway.Text = "0.0.0.0"
        Me.ToolTip1.SetToolTip(Me.tb_wifigateway, "Gateway for the wireless network if required, for example 192.168.1.1 If not requ" & _
        "ired enter 0.0.0.0")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(351, 171)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Gateway"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(351, 195)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 13)
        Me.Label9.TabIndex = 15
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(596, 76)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(93, 21)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Restart Clock"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(94, 25)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "Use GPRS"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "Use GPRS")
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(23, 231)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(587, 139)
        Me.TextBox1.TabIndex = 21
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 204)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Instructions"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(790, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 103)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(766, 411)
        Me.TabControl1.TabIndex = 24
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.btnGetWiFiConfig)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.tb_Config)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.tb_wifigateway)
        Me.TabPage1.Controls.Add(Me.tb_SSID)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.tb_wifimask)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.tb_wifipasswd)
        Me.TabPage1.Controls.Add(Me.tb_wifiip)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.CB_DHCP)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(758, 385)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "WiFi Clock"
        '
        'btnGetWiFiConfig
        '
        Me.btnGetWiFiConfig.Location = New System.Drawing.Point(580, 14)
        Me.btnGetWiFiConfig.Name = "btnGetWiFiConfig"
        Me.btnGetWiFiConfig.Size = New System.Drawing.Size(119, 22)
        Me.btnGetWiFiConfig.TabIndex = 23
        Me.btnGetWiFiConfig.Text = "Get WiFi Settings"
        Me.btnGetWiFiConfig.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(758, 385)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "GPRS Clock"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_SetADMS)
        Me.GroupBox2.Controls.Add(Me.btn_GetADMS)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txt_Port)
        Me.GroupBox2.Controls.Add(Me.txt_URLAddress)
        Me.GroupBox2.Controls.Add(Me.txt_IPAddress)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.WebSerURLModel_selete)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 191)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(709, 138)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Get / Set Web Server Settings"
        '
        'btn_SetADMS
        '
        Me.btn_SetADMS.Location = New System.Drawing.Point(512, 62)
        Me.btn_SetADMS.Name = "btn_SetADMS"
        Me.btn_SetADMS.Size = New System.Drawing.Size(120, 22)
        Me.btn_SetADMS.TabIndex = 9
        Me.btn_SetADMS.Text = "Set ADMS"
        Me.btn_SetADMS.UseVisualStyleBackColor = True
        '
        'btn_GetADMS
        '
        Me.btn_GetADMS.Location = New System.Drawing.Point(512, 25)
        Me.btn_GetADMS.Name = "btn_GetADMS"
        Me.btn_GetADMS.Size = New System.Drawing.Size(122, 22)
        Me.btn_GetADMS.TabIndex = 8
        Me.btn_GetADMS.Text = "Get ADMS Settings"
        Me.btn_GetADMS.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(242, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Port"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 99)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "URL Mode"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "IP Mode"
        '
        'txt_Port
        '
        Me.txt_Port.Location = New System.Drawing.Point(288, 64)
        Me.txt_Port.Name = "txt_Port"
        Me.txt_Port.Size = New System.Drawing.Size(46, 20)
        Me.txt_Port.TabIndex = 4
        '
        'txt_URLAddress
        '
        Me.txt_URLAddress.Location = New System.Drawing.Point(91, 99)
        Me.txt_URLAddress.Name = "txt_URLAddress"
        Me.txt_URLAddress.Size = New System.Drawing.Size(117, 20)
        Me.txt_URLAddress.TabIndex = 3
        '
        'txt_IPAddress
        '
        Me.txt_IPAddress.Location = New System.Drawing.Point(91, 64)
        Me.txt_IPAddress.Name = "txt_IPAddress"
        Me.txt_IPAddress.Size = New System.Drawing.Size(118, 20)
        Me.txt_IPAddress.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(34, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Mode"
        '
        'WebSerURLModel_selete
        '
        Me.WebSerURLModel_selete.Items.Add("IP Mode")
        Me.WebSerURLModel_selete.Items.Add("URL Mode")
        Me.WebSerURLModel_selete.Location = New System.Drawing.Point(91, 26)
        Me.WebSerURLModel_selete.Name = "WebSerURLModel_selete"
        Me.WebSerURLModel_selete.Size = New System.Drawing.Size(81, 20)
        Me.WebSerURLModel_selete.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_SetGPRS)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txt_HTserver)
        Me.GroupBox1.Controls.Add(Me.btnGetGPRSConfig)
        Me.GroupBox1.Controls.Add(Me.txt_LinkPWD)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txt_APNname)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.txt_AccessNum)
        Me.GroupBox1.Controls.Add(Me.txt_UserName)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(709, 173)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Get / Set GPRS Settings"
        '
        'btn_SetGPRS
        '
        Me.btn_SetGPRS.Location = New System.Drawing.Point(512, 92)
        Me.btn_SetGPRS.Name = "btn_SetGPRS"
        Me.btn_SetGPRS.Size = New System.Drawing.Size(121, 22)
        Me.btn_SetGPRS.TabIndex = 27
        Me.btn_SetGPRS.Text = "Set GPRS"
        Me.btn_SetGPRS.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(20, 137)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "HT Server"
        '
        'txt_HTserver
        '
        Me.txt_HTserver.Location = New System.Drawing.Point(91, 136)
        Me.txt_HTserver.Name = "txt_HTserver"
        Me.txt_HTserver.Size = New System.Drawing.Size(123, 20)
        Me.txt_HTserver.TabIndex = 25
        '
        'btnGetGPRSConfig
        '
        Me.btnGetGPRSConfig.Location = New System.Drawing.Point(512, 52)
        Me.btnGetGPRSConfig.Name = "btnGetGPRSConfig"
        Me.btnGetGPRSConfig.Size = New System.Drawing.Size(122, 22)
        Me.btnGetGPRSConfig.TabIndex = 24
        Me.btnGetGPRSConfig.Text = "Get GPRS Settings"
        Me.btnGetGPRSConfig.UseVisualStyleBackColor = True
        '
        'txt_LinkPWD
        '
        Me.txt_LinkPWD.Location = New System.Drawing.Point(330, 95)
        Me.txt_LinkPWD.Name = "txt_LinkPWD"
        Me.txt_LinkPWD.Size = New System.Drawing.Size(138, 20)
        Me.txt_LinkPWD.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(242, 98)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Password"
        '
        'txt_APNname
        '
        Me.txt_APNname.Location = New System.Drawing.Point(91, 52)
        Me.txt_APNname.Name = "txt_APNname"
        Me.txt_APNname.Size = New System.Drawing.Size(125, 20)
        Me.txt_APNname.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "APN Name"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(242, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Access Number"
        '
        'txt_AccessNum
        '
        Me.txt_AccessNum.Location = New System.Drawing.Point(330, 52)
        Me.txt_AccessNum.Name = "txt_AccessNum"
        Me.txt_AccessNum.Size = New System.Drawing.Size(139, 20)
        Me.txt_AccessNum.TabIndex = 5
        '
        'txt_UserName
        '
        Me.txt_UserName.Location = New System.Drawing.Point(91, 95)
        Me.txt_UserName.Name = "txt_UserName"
        Me.txt_UserName.Size = New System.Drawing.Size(124, 20)
        Me.txt_UserName.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 95)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "User Name"
        '
        'FrmWifi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 547)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_Connect)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.tb_port)
        Me.Controls.Add(Me.tb_IP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FrmWifi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYTEBEX WiFi Configuration Tool"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_Connect As System.Windows.Forms.Button
    Friend WithEvents tb_IP As System.Windows.Forms.TextBox
    Friend WithEvents tb_port As System.Windows.Forms.TextBox
    Friend WithEvents tb_Config As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tb_SSID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tb_wifipasswd As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CB_DHCP As System.Windows.Forms.CheckBox
    Friend WithEvents tb_wifiip As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tb_wifimask As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tb_wifigateway As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_LinkPWD As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_APNname As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents txt_AccessNum As System.Windows.Forms.TextBox
    Friend WithEvents txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnGetWiFiConfig As System.Windows.Forms.Button
    Friend WithEvents btnGetGPRSConfig As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_HTserver As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents WebSerURLModel_selete As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btn_GetADMS As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Port As System.Windows.Forms.TextBox
    Friend WithEvents txt_URLAddress As System.Windows.Forms.TextBox
    Friend WithEvents txt_IPAddress As System.Windows.Forms.TextBox
    Friend WithEvents btn_SetADMS As System.Windows.Forms.Button
    Friend WithEvents btn_SetGPRS As System.Windows.Forms.Button

End Class
