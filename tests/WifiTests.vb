Imports WifiConfig

''' <summary>FrmWifi as the program starts it, against a clock file that each test writes.</summary>
Public Class WifiTests
    ''' <summary>
    ''' Path of the current test's clock file. Clock sets it, ClockLines reads it, and one test
    ''' edits it in the middle of its steps.
    ''' </summary>
    Private ClockFile As String

    ''' <summary>Writes the clock that answers at 127.0.0.1:4370.</summary>
    Private Sub Clock(ByVal ParamArray Lines() As String)
        ' A fresh folder for each call keeps tests from seeing each other's clock files. CLOCK_DIR
        ' is process-wide, so it points at the folder of the last Clock call.
        Dim Folder As String = NewFolder()
        Environment.SetEnvironmentVariable("CLOCK_DIR", Folder)
        ClockFile = Path.Combine(Folder, "127.0.0.1_4370.txt")
        File.WriteAllLines(ClockFile, Lines)
    End Sub

    Private Function ClockLines() As String()
        Return File.ReadAllLines(ClockFile)
    End Function

    ''' <summary>
    ''' Must be called inside Ui.Run: the form is the My.Forms default instance, shown on Run's STA
    ''' thread, and Run disposes it when the steps end. It returns with Connect already clicked for
    ''' the typed address, so the caller's steps start connected.
    ''' </summary>
    Private Shared Function Connect() As FrmWifi
        Dim F As FrmWifi = WifiConfig.My.Forms.FrmWifi
        F.Show()
        F.tb_IP.Text = "127.0.0.1"
        F.tb_port.Text = "4370"
        F.bt_Connect.PerformClick()
        Return F
    End Function

    <Fact>
    Public Sub ConnectsAndDisconnects()
        Clock("colour: no")
        Run(Sub()
                Dim F As FrmWifi = Connect()
                ' The button's caption switches between Connect and DisConnect, so it shows
                ' whether a connection is held.
                Assert.Equal("DisConnect", F.bt_Connect.Text)
                F.bt_Connect.PerformClick()
                Assert.Equal("Connect", F.bt_Connect.Text)
                ' No clock file exists for port 4371, so this connect fails and the caption stays
                ' Connect.
                F.tb_port.Text = "4371"
                F.bt_Connect.PerformClick()
                Assert.Equal("Connect", F.bt_Connect.Text)
                ' A blank port counts as empty and a port with a letter is refused, each with its
                ' own message box. All three boxes in this test take the default OK, because Run
                ' is given no answers.
                F.tb_port.Text = " "
                F.bt_Connect.PerformClick()
                F.tb_port.Text = "4370a"
                F.bt_Connect.PerformClick()
                ' The cursor is expected to be back to the default after the failed attempts.
                Assert.Equal(Cursors.Default, F.Cursor)
            End Sub)
        Assert.Equal({"Unable to connect the device, ErrorCode=-1", "IP and Port cannot be null", "Port must be a number"}, Shown)
    End Sub

    <Fact>
    Public Sub GetsWiFiSettings()
        ' No wifigateway line is written, so the gateway read fails and its error text ends the
        ' expected output, while wifidhcp=0 gives the manual-config line.
        Clock("SSID=office", "wifipasswd=secret", "wifidhcp=0", "wifiip=10.0.0.5", "wifimask=255.0.0.0")
        Dim Config As String = ""
        Run(Sub()
                Dim F As FrmWifi = Connect()
                F.btnGetWiFiConfig.PerformClick()
                Config = F.tb_Config.Text
            End Sub)
        Assert.Equal("SSID: office" & vbNewLine & "Password: secret" & vbNewLine & "Not DHCP, Manual Config" & vbNewLine &
                     "IP Address: 10.0.0.5" & vbNewLine & "Subnet: 255.0.0.0" & vbNewLine &
                     "Get GateWay info failed, ErrorCode=-4" & vbNewLine, Config)
    End Sub

    <Fact>
    Public Sub SetsWiFi()
        Clock("SSID=old", "wifidhcp=1")
        Dim Status As String = ""
        Run(Sub()
                Dim F As FrmWifi = Connect()
                ' The spaces round the SSID are expected to be trimmed, since the clock file ends
                ' up holding SSID=office.
                F.tb_SSID.Text = " office "
                F.tb_wifipasswd.Text = "secret"
                F.CB_DHCP.Checked = False
                F.tb_wifiip.Text = "10.0.0.5"
                F.tb_wifimask.Text = "255.0.0.0"
                F.tb_wifigateway.Text = "10.0.0.1"
                F.Button1.PerformClick()
                Status = F.Label9.Text & F.tb_Config.Text
            End Sub, "No")
        ' Keys already in the clock keep their place with new values and the other keys follow, so
        ' SSID and wifidhcp stay first. The restart question takes the given No.
        Assert.Equal({"SSID=office", "wifidhcp=0", "wifipasswd=secret", "wifiip=10.0.0.5", "wifimask=255.0.0.0", "wifigateway=10.0.0.1"}, ClockLines())
        ' Status puts Label9's text first, so the label is expected to read Clock reset, and
        ' tb_Config is expected to be refilled with the settings read back.
        Assert.StartsWith("Clock resetSSID: office" & vbNewLine, Status)
        Assert.Equal("You must re start clock for settings to take effect, re start now?", Shown.Single())
    End Sub

    <Fact>
    Public Sub SetWiFiWithDHCPSendsNoAddressesAndNeedsSSIDAndPassword()
        Clock("wifiip=10.0.0.5")
        Run(Sub()
                Dim F As FrmWifi = Connect()
                F.CB_DHCP.Checked = True
                F.Button1.PerformClick()
                ' Each later click fails a check, so the file keeps the first click's values. An
                ' empty SSID, a blank password and then, with DHCP off, an empty IP address each
                ' raise their own box, and those boxes take the default OK.
                F.tb_SSID.Text = ""
                F.Button1.PerformClick()
                F.tb_SSID.Text = "office"
                F.tb_wifipasswd.Text = " "
                F.Button1.PerformClick()
                F.CB_DHCP.Checked = False
                F.tb_wifipasswd.Text = "secret"
                F.tb_wifiip.Text = ""
                F.Button1.PerformClick()
            End Sub, "No")
        Assert.Equal({"wifiip=0.0.0.0", "SSID=mywifiname", "wifipasswd=mywifipassword", "wifidhcp=1", "wifimask=0.0.0.0", "wifigateway=0.0.0.0"}, ClockLines())
        Assert.Equal({"You must re start clock for settings to take effect, re start now?", "Please input the SSID", "Please input Password", "Please input IP Address"}, Shown)
    End Sub

    <Fact>
    Public Sub RestartsTheClock()
        Clock("SSID=office")
        Dim Caption As String = ""
        Run(Sub()
                Dim F As FrmWifi = Connect()
                ' Restarting drops the connection, so the caption returns to Connect and the next
                ' Get is refused.
                F.Button2.PerformClick()
                Caption = F.bt_Connect.Text
                F.btnGetWiFiConfig.PerformClick()
            End Sub)
        Assert.Equal("Connect", Caption)
        Assert.Equal({"Clock re started", "Please connect the device first"}, Shown)
    End Sub

    <Fact>
    Public Sub GetsGPRSSettings()
        Clock("ModemEnable=0", "APN=internet", "ModemUserName=web", "ModemPassword=pass", "HeartBeatServer=hb.example")
        Dim Fields As String() = Nothing
        Run(Sub()
                Dim F As FrmWifi = Connect()
                ' These values are set before the Get so the test can see them replaced:
                ' ModemEnable=0 unchecks the box, and the clock has no ModemDialNumber, so the
                ' access number is cleared.
                F.CheckBox1.Checked = True
                F.txt_AccessNum.Text = "*99#"
                ' Button.PerformClick does nothing unless the button can be selected, so the tab
                ' holding these buttons must be shown first.
                F.TabControl1.SelectedIndex = 1
                F.btnGetGPRSConfig.PerformClick()
                Fields = {F.CheckBox1.CheckState.ToString, F.txt_APNname.Text, F.txt_UserName.Text, F.txt_AccessNum.Text, F.txt_LinkPWD.Text, F.txt_HTserver.Text}
            End Sub)
        Assert.Equal({"Unchecked", "internet", "web", "", "pass", "hb.example"}, Fields)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub SetsGPRS()
        Clock("ModemBand=3")
        Run(Sub()
                Dim F As FrmWifi = Connect()
                F.TabControl1.SelectedIndex = 1
                F.CheckBox1.Checked = True
                F.txt_APNname.Text = " internet "
                F.txt_UserName.Text = "web"
                F.txt_AccessNum.Text = "*99#"
                F.txt_LinkPWD.Text = "pass"
                F.txt_HTserver.Text = "hb.example"
                F.btn_SetGPRS.PerformClick()
                ' The second set, with the box unchecked, writes ModemEnable=0 and keeps the other
                ' values, while ModemBand=3 stays first because it was already in the clock. Both
                ' success questions take a No answer.
                F.CheckBox1.Checked = False
                F.btn_SetGPRS.PerformClick()
            End Sub, "No", "No")
        Assert.Equal({"ModemBand=3", "ModemEnable=0", "APN=internet", "ModemUserName=web", "ModemDialNumber=*99#", "ModemPassword=pass", "HeartBeatServer=hb.example"}, ClockLines())
        Assert.Equal(2, Shown.FindAll(Function(M) M.StartsWith("Successfully set GPRS parmeters")).Count)
    End Sub

    <Fact>
    Public Sub GetsADMSSettings()
        Clock("WebServerURLModel=1", "ICLOCKSVRURL=adms.example", "WebServerPort=8081")
        Dim Fields As String() = Nothing
        Run(Sub()
                Dim F As FrmWifi = Connect()
                F.TabControl1.SelectedIndex = 1
                ' This IP is expected to be cleared, since WebServerURLModel=1 fills the URL box
                ' and leaves the IP empty.
                F.txt_IPAddress.Text = "10.0.0.9"
                F.btn_GetADMS.PerformClick()
                Fields = {F.WebSerURLModel_selete.Text, F.txt_IPAddress.Text, F.txt_URLAddress.Text, F.txt_Port.Text, F.txt_URLAddress.Enabled.ToString}
            End Sub)
        Assert.Equal({"URL Mode", "", "adms.example", "8081", "True"}, Fields)
    End Sub

    <Fact>
    Public Sub SetsADMSAndWarnsWhenTheClockHasNoDNS()
        Clock("IsSupportDNS=0")
        Run(Sub()
                Dim F As FrmWifi = Connect()
                F.TabControl1.SelectedIndex = 1
                F.WebSerURLModel_selete.SelectedIndex = 1
                F.txt_URLAddress.Text = "adms.example"
                F.txt_Port.Text = "8081"
                ' With IsSupportDNS=0, this set raises the URL-mode warning, which takes the OK
                ' answer.
                F.btn_SetADMS.PerformClick()
                ' The clock file is changed on disk, and the two clicks disconnect and connect
                ' again before the second set. Three boxes in all take the answers OK, No, No.
                File.WriteAllText(ClockFile, File.ReadAllText(ClockFile).Replace("IsSupportDNS=0", "IsSupportDNS=1"))
                F.bt_Connect.PerformClick()
                F.bt_Connect.PerformClick()
                F.btn_SetADMS.PerformClick()
            End Sub, "OK", "No", "No")
        ' WebServerIP is written empty because no IP was typed in URL mode.
        Assert.Equal({"IsSupportDNS=1", "WebServerURLModel=1", "WebServerIP=", "ICLOCKSVRURL=adms.example", "WebServerPort=8081"}, ClockLines())
        Assert.Equal(" Machine does not support the URL Mode", Shown(0))
        Assert.Equal(3, Shown.Count)
    End Sub

    <Fact>
    Public Sub SavesAndOpensTheSettings()
        ' The same path is given twice to Run, once for Save's file dialog and once for Open's.
        Dim Saved As String = Path.Combine(NewFolder(), "wifi.txt")
        Dim Before As String() = Nothing, After As String() = Nothing
        Run(Sub()
                Dim F As FrmWifi = WifiConfig.My.Forms.FrmWifi
                F.Show()
                F.CB_DHCP.Checked = True
                F.CheckBox1.Checked = True
                F.txt_APNname.Text = "internet"
                F.txt_HTserver.Text = "hb.example"
                F.WebSerURLModel_selete.SelectedIndex = 1
                F.txt_URLAddress.Text = "adms.example"
                ' Fields collects every setting, so After equals Before only if Open restores each
                ' one, including the checkboxes and selector that are reset below.
                Dim Fields = Function() New String() {F.tb_IP.Text, F.tb_port.Text, F.tb_SSID.Text, F.tb_wifipasswd.Text, F.CB_DHCP.CheckState.ToString,
                    F.tb_wifiip.Text, F.tb_wifimask.Text, F.tb_wifigateway.Text, F.CheckBox1.CheckState.ToString, F.txt_APNname.Text, F.txt_UserName.Text,
                    F.txt_AccessNum.Text, F.txt_LinkPWD.Text, F.txt_HTserver.Text, F.WebSerURLModel_selete.Text, F.txt_IPAddress.Text, F.txt_URLAddress.Text, F.txt_Port.Text}
                Before = Fields()
                F.SaveToolStripMenuItem.PerformClick()
                For Each T As TextBox In {F.tb_IP, F.tb_SSID, F.txt_APNname, F.txt_HTserver, F.txt_URLAddress}
                    T.Text = "changed"
                Next
                F.CB_DHCP.Checked = False
                F.CheckBox1.Checked = False
                F.WebSerURLModel_selete.SelectedIndex = 0
                F.OpenToolStripMenuItem.PerformClick()
                After = Fields()
            End Sub, Saved, Saved)
        Assert.Equal(Before, After)
        ' The fifth saved line lines up with the fifth field, CB_DHCP, and is expected to be 1
        ' while DHCP is checked.
        Assert.Equal("1", File.ReadAllLines(Saved)(4))
    End Sub

    <Fact>
    Public Sub ShowsAbout()
        Run(Sub()
                Dim F As FrmWifi = WifiConfig.My.Forms.FrmWifi
                F.Show()
                F.AboutToolStripMenuItem.PerformClick()
            End Sub)
        ' The About item is expected to show exactly one message box with this text.
        Assert.Equal("WiFi / GPRS Clock Configuration Utility" & vbNewLine & "Version: 1.0.0.0" & vbNewLine & "Copyright CYTEBEX Systems", Shown.Single())
    End Sub

    <Fact>
    Public Sub EveryClockJobNeedsAConnection()
        Run(Sub()
                Dim F As FrmWifi = WifiConfig.My.Forms.FrmWifi
                F.Show()
                ' No connection is made, so each clock button is refused. The tab switch lets the
                ' other four buttons be clicked, which gives 3 + 4 = 7 messages.
                For Each B As Button In {F.btnGetWiFiConfig, F.Button1, F.Button2}
                    B.PerformClick()
                Next
                F.TabControl1.SelectedIndex = 1
                For Each B As Button In {F.btnGetGPRSConfig, F.btn_SetGPRS, F.btn_GetADMS, F.btn_SetADMS}
                    B.PerformClick()
                Next
            End Sub)
        Assert.Equal(Enumerable.Repeat("Please connect the device first", 7), Shown)
    End Sub
End Class
