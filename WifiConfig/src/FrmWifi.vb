' A Windows Forms utility that connects to a time clock over TCP/IP through the SDK object
' axCZKEM1, then reads and writes its WiFi, GPRS modem and ADMS server settings as named options
' through GetSysOption and SetSysOption. Connect sets bIsConnected, and every read, write and
' restart handler checks that flag first, so nothing reaches the device until a connection
' succeeds. Each setter ends by offering ReStart. SetConfig always offers it, while the GPRS and
' ADMS setters offer it only when their option writes all succeed. When a restart reports error
' code -2, ReStart clears bIsConnected, so the user must connect again. The File menu saves the
' form fields to a text file, one value per line, and loads them back in the same fixed order.
Imports System.IO

Public Class FrmWifi
    ''' <summary>
    ''' The single device connection object that every handler uses, so all calls go to whichever
    ''' clock was last connected.
    ''' </summary>
    Public axCZKEM1 As New zkemkeeper.CZKEM
    ''' <summary>
    ''' Connect sets this flag and Disconnect clears it, as does ReStart's error -2 branch. Every
    ''' device operation refuses to run while it is False.
    ''' </summary>
    Dim bIsConnected As Boolean = False 'the boolean value identifies whether the device is connected
    ''' <summary>
    ''' Passed as the machine argument to every SDK call, and reset to 1 on each successful connect.
    ''' </summary>
    Dim iMachineNumber As Integer = 1 'the serial number of the device.After connecting the device ,this value will be changed.
    Public AppName As String = "WiFi / GPRS Clock Configuration Utility" 'Name of this Utility
    ''' <summary>
    ''' Holds the Yes/No answer to the restart prompts in SetConfig and in the GPRS and ADMS
    ''' setters.
    ''' </summary>
    Dim Result As DialogResult 'User selection

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim sdkVersion As String
        sdkVersion = ""
        ' GetSDKVersion fills sdkVersion by reference, and the label shows the text it returns
        ' after the prefix.
        axCZKEM1.GetSDKVersion(sdkVersion)
        Label1.Text = "SDK Version:" + sdkVersion

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = AppName
    End Sub

    'Called when user click "Connect" , the aim is to display system version information of the devide after successful connecting
    Private Sub bt_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Connect.Click
        ' This check runs before the disconnect branch, so even disconnecting needs non-blank IP
        ' and port boxes.
        If tb_IP.Text.Trim = "" OrElse tb_port.Text.Trim = "" Then
            MessageBox.Show("IP and Port cannot be null", "Error")
            Return
        End If

        Dim idwErrorCode As Integer = 0
        Cursor = Cursors.WaitCursor
        If bt_Connect.Text = "DisConnect" Then
            axCZKEM1.Disconnect()
            bIsConnected = False
            bt_Connect.Text = "Connect"
            Cursor = Cursors.Default
            Return
        End If
        Dim iPort As Integer
        If Not Integer.TryParse(tb_port.Text, iPort) Then
            Cursor = Cursors.Default
            MessageBox.Show("Port must be a number", "Error")
            Return
        End If
        ' Connect_Net's Boolean result becomes the connection flag directly, so a failed attempt
        ' leaves bIsConnected False.
        bIsConnected = axCZKEM1.Connect_Net(tb_IP.Text, iPort) 'to connect the device , the detailed information of succeed or failure will be directly displayed in LCD of the device
        If bIsConnected = True Then
            bt_Connect.Text = "DisConnect"
            bt_Connect.Refresh()
            iMachineNumber = 1 'In fact,when you are using the tcp/ip communication,this parameter will be ignored,that is,any integer will all right.Here we use 1.
            ' With 65535, all realtime events are registered for this machine number.
            axCZKEM1.RegEvent(iMachineNumber, 65535) 'Here you can register the realtime events that you want to be triggered(the parameters 65535 means registering all)
        Else
            ' GetLastError writes the SDK's code into idwErrorCode by reference, and that code is
            ' shown to the user.
            axCZKEM1.GetLastError(idwErrorCode)
            MessageBox.Show("Unable to connect the device, ErrorCode=" & idwErrorCode.ToString(), "Error")
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Button2 is a manual restart with the same connection check and messages as the prompts
        ' after each save.
        ReStart()
    End Sub

    ''' <summary>
    ''' Shared by Button2 and by all three setters. Only a False return from RestartDevice produces
    ''' a message; a True return leaves the form as it is.
    ''' </summary>
    Private Sub ReStart()
        Dim idwErrorCode As Integer = 0
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If axCZKEM1.RestartDevice(iMachineNumber) = False Then
            axCZKEM1.GetLastError(idwErrorCode)
            ' The code treats error code -2 as the clock having restarted. It resets the
            ' connection state, button caption and config text, so the next action needs Connect
            ' again.
            If idwErrorCode = -2 Then
                MessageBox.Show("Clock re started", AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                bIsConnected = False
                bt_Connect.Text = "Connect"
                tb_Config.Text = ""
            Else
                MessageBox.Show("Restart failed, ErrorCode=" & idwErrorCode.ToString(), AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the six WiFi options one after another. A failed read appends an error line instead of
    ''' stopping, so the output always has six lines whatever succeeds.
    ''' </summary>
    Private Sub GetConfig()
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim sResult As String = ""

        Dim sDHCP, sIP, sSubNet, sGateWay, sPwd As String
        Dim sSSID As String = ""
        Dim idwErrorCode As Integer = 0

        sPwd = ""
        sDHCP = ""
        sIP = ""
        sSubNet = ""
        sGateWay = ""

        Cursor = Cursors.WaitCursor

        ' The first option assigns sResult rather than appending, which clears any earlier text
        ' before the five appends that follow.
        If axCZKEM1.GetSysOption(iMachineNumber, "SSID", sSSID) = True Then
            sResult = "SSID: " & sSSID & vbNewLine
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = "Get SSID info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.GetSysOption(iMachineNumber, "wifipasswd", sPwd) = True Then
            sResult = sResult & "Password: " & sPwd & vbNewLine
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Get Password info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.GetSysOption(iMachineNumber, "wifidhcp", sDHCP) = True Then
            ' Only the exact value "1" is reported as DHCP. Any other returned value, such as "0",
            ' is shown as manual configuration.
            If sDHCP = "1" Then
                sResult = sResult & "DHCP Enabled" & vbNewLine
            Else
                sResult = sResult & "Not DHCP, Manual Config" & vbNewLine
            End If
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Get DHCP info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.GetSysOption(iMachineNumber, "wifiip", sIP) = True Then
            sResult = sResult & "IP Address: " & sIP & vbNewLine
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Get IP info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.GetSysOption(iMachineNumber, "wifimask", sSubNet) = True Then
            sResult = sResult & "Subnet: " & sSubNet & vbNewLine
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Get SubNet info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.GetSysOption(iMachineNumber, "wifigateway", sGateWay) = True Then
            sResult = sResult & "GateWay: " & sGateWay & vbNewLine
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Get GateWay info failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        ' The whole text box is replaced, so results from an earlier read never mix with these.
        tb_Config.Text = sResult
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Validates the form, writes six WiFi options in a fixed order, and collects a line for each
    ''' failed write. It then shows the write summary, reads the settings back with GetConfig and
    ''' offers a restart.
    ''' </summary>
    Private Sub SetConfig()
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim sResult As String = ""

        Dim sDHCP, sIP, sSubNet, sGateWay As String
        ' Values are captured and trimmed before validation. Later steps use these locals, but the
        ' checks below read the text boxes again.
        Dim sSSID As String = tb_SSID.Text.Trim
        Dim sNewPwd As String = tb_wifipasswd.Text.Trim
        sDHCP = "1"
        sIP = tb_wifiip.Text.Trim
        sSubNet = tb_wifimask.Text.Trim
        sGateWay = tb_wifigateway.Text.Trim
        Dim idwErrorCode As Integer = 0

        'Validate user input

        If tb_SSID.Text.Trim = "" Then
            MessageBox.Show("Please input the SSID", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If tb_wifipasswd.Text.Trim = "" Then
            MessageBox.Show("Please input Password", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' The static address fields are required only when the DHCP box is Unchecked. Any other
        ' check state skips these three checks.
        If CB_DHCP.CheckState = CheckState.Unchecked And tb_wifiip.Text.Trim = "" Then
            MessageBox.Show("Please input IP Address", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If CB_DHCP.CheckState = CheckState.Unchecked And tb_wifimask.Text.Trim = "" Then
            MessageBox.Show("Please input SubNet", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If CB_DHCP.CheckState = CheckState.Unchecked And tb_wifigateway.Text.Trim = "" Then
            MessageBox.Show("Please Input GateWay", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Cursor = Cursors.WaitCursor

        'Set config

        If axCZKEM1.SetSysOption(iMachineNumber, "SSID", sSSID) = True Then
            ' Failures accumulate in sResult from here on, so it stays empty only if every write
            ' succeeds.
            sResult = ""
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = "Set SSID failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If axCZKEM1.SetSysOption(iMachineNumber, "wifipasswd", sNewPwd) = True Then
            sResult = sResult
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Set Password failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        ' sDHCP starts as "1" and becomes "0" only when the box is Unchecked, matching the
        ' validation above.
        If CB_DHCP.CheckState = CheckState.Unchecked Then
            sDHCP = "0"
        End If

        If axCZKEM1.SetSysOption(iMachineNumber, "wifidhcp", sDHCP) = True Then
            sResult = sResult
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Set DHCP Status failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If


        If sDHCP = "1" Then
            sIP = "0.0.0.0"
        End If
        If axCZKEM1.SetSysOption(iMachineNumber, "wifiip", sIP) = True Then
            sResult = sResult
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Set IP Address failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If sDHCP = "1" Then
            sSubNet = "0.0.0.0"
        End If
        If axCZKEM1.SetSysOption(iMachineNumber, "wifimask", sSubNet) = True Then
            sResult = sResult
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Set SubNet failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        If sDHCP = "1" Then
            sGateWay = "0.0.0.0"
        End If
        If axCZKEM1.SetSysOption(iMachineNumber, "wifigateway", sGateWay) = True Then
            sResult = sResult
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            sResult = sResult & "Set GateWay failed, ErrorCode=" & idwErrorCode.ToString() & vbNewLine
        End If

        'Rewrite latest config and display to user
        If sResult = "" Then
            ' An empty sResult means all six writes succeeded, and the label then shows "Clock
            ' reset" instead of error lines.
            sResult = "Clock reset"
        End If

        ' Label9 keeps the outcome of the writes, while GetConfig below refills tb_Config with
        ' what the device now reports.
        Label9.Text = sResult
        GetConfig()

        'Ask user of they would like to restart the clock so the settings will take effect
        Result = MessageBox.Show("You must re start clock for settings to take effect, re start now?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' The restart prompt appears even when some writes failed, because sResult is not checked
        ' here.
        If Result = Windows.Forms.DialogResult.Yes Then
            ReStart()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 runs the WiFi save path.
        SetConfig()
    End Sub

    Private Sub btnGetWiFiConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWiFiConfig.Click
        GetConfig()
    End Sub

    Private Sub CB_DHCP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DHCP.CheckedChanged
        ' Checked disables the static address boxes. SetConfig sends zeros for them in DHCP mode
        ' anyway, so their contents would be ignored.
        If CB_DHCP.CheckState = CheckState.Checked Then
            tb_wifiip.Enabled = False
            tb_wifimask.Enabled = False
            tb_wifigateway.Enabled = False
        Else
            tb_wifiip.Enabled = True
            tb_wifimask.Enabled = True
            tb_wifigateway.Enabled = True
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' The version text comes from the application's assembly information.
        MsgBox(AppName & vbNewLine & "Version: " & My.Application.Info.Version.ToString & vbNewLine & "Copyright CYTEBEX Systems", MsgBoxStyle.Information, AppName)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.InitialDirectory = Application.ExecutablePath
        SaveFileDialog1.Title = "Save WiFi configuration file"

        Try
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Passing False to OpenTextFileWriter overwrites an existing file instead of
                ' appending.
                Dim SaveFile As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
                'Save settings to a file, to save more settings add another .WriteLine(string)
                SaveFile.WriteLine(tb_IP.Text.Trim)
                SaveFile.WriteLine(tb_port.Text.Trim)
                SaveFile.WriteLine(tb_SSID.Text.Trim)
                SaveFile.WriteLine(tb_wifipasswd.Text.Trim)
                ' Check states and the selected index are written through WriteLine's overloads.
                ' The loader converts those lines back implicitly, so the line order here must
                ' match the read order exactly.
                SaveFile.WriteLine(CB_DHCP.CheckState)
                SaveFile.WriteLine(tb_wifiip.Text.Trim)
                SaveFile.WriteLine(tb_wifimask.Text.Trim)
                SaveFile.WriteLine(tb_wifigateway.Text.Trim)
                SaveFile.WriteLine(CheckBox1.CheckState)
                SaveFile.WriteLine(txt_APNname.Text)
                SaveFile.WriteLine(txt_UserName.Text)
                SaveFile.WriteLine(txt_AccessNum.Text)
                SaveFile.WriteLine(txt_LinkPWD.Text)
                SaveFile.WriteLine(txt_HTserver.Text)
                ' SelectedIndex is saved as a number, and it is -1 when nothing is selected in the
                ' spinner.
                SaveFile.WriteLine(WebSerURLModel_selete.SelectedIndex)
                SaveFile.WriteLine(txt_IPAddress.Text)
                SaveFile.WriteLine(txt_URLAddress.Text)
                SaveFile.WriteLine(txt_Port.Text)
                ' Closing the writer flushes the buffered lines to disk. The file is complete only
                ' once this line runs.
                SaveFile.Close()
            End If
        Catch ex As Exception
            MsgBox("The file could not be saved" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, AppName)
        End Try
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        OpenFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        OpenFileDialog1.InitialDirectory = Application.ExecutablePath
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = "Open WiFi configuration file"
        OpenFileDialog1.FileName = ""

        ' Declared outside the Try block so the Catch can close a reader that was opened before an
        ' exception.
        Dim LoadFile As StreamReader = Nothing
        Try
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LoadFile = My.Computer.FileSystem.OpenTextFileReader(OpenFileDialog1.FileName)
                'ReadLine from file in the same order that you wrote to the file.
                tb_IP.Text = LoadFile.ReadLine
                ' Each ReadLine takes the next line in the order the saver wrote it. A file from
                ' another layout fills the fields with shifted values.
                tb_port.Text = LoadFile.ReadLine
                tb_SSID.Text = LoadFile.ReadLine
                tb_wifipasswd.Text = LoadFile.ReadLine
                ' The text line is converted implicitly to a CheckState. If the value changes,
                ' this fires CB_DHCP's CheckedChanged, which enables or disables the static
                ' address boxes.
                CB_DHCP.CheckState = LoadFile.ReadLine
                tb_wifiip.Text = LoadFile.ReadLine
                tb_wifimask.Text = LoadFile.ReadLine
                tb_wifigateway.Text = LoadFile.ReadLine
                CheckBox1.CheckState = LoadFile.ReadLine
                txt_APNname.Text = LoadFile.ReadLine
                txt_UserName.Text = LoadFile.ReadLine
                txt_AccessNum.Text = LoadFile.ReadLine
                txt_LinkPWD.Text = LoadFile.ReadLine
                txt_HTserver.Text = LoadFile.ReadLine
                ' The line is converted to an index. Changing it fires SelectedItemChanged, which
                ' switches the IP and URL boxes, and a value that cannot convert throws into the
                ' Catch after the earlier fields have already been filled.
                WebSerURLModel_selete.SelectedIndex = LoadFile.ReadLine
                txt_IPAddress.Text = LoadFile.ReadLine
                txt_URLAddress.Text = LoadFile.ReadLine
                txt_Port.Text = LoadFile.ReadLine
                LoadFile.Close()
            End If
        Catch ex As Exception
            ' Closes the reader if the failure happened after it was opened, then reports the
            ' exception text.
            If LoadFile IsNot Nothing Then LoadFile.Close()
            MsgBox("The file could not be opened" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, AppName)
        End Try
    End Sub

    ''' <summary>
    ''' Reads six modem options by index, then the heartbeat server option separately, and puts each
    ''' value into its matching form field.
    ''' </summary>
    Private Sub btnGetGPRSConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetGPRSConfig.Click
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim idwErrorCode As Integer = 0

        ' The index of each name drives the Select Case below. The order must match the name list
        ' in btn_SetGPRS_Click.
        Dim sOptionNames() As String = {"ModemEnable", "APN", "ModemBand", "ModemUserName", "ModemDialNumber", "ModemPassword"}
        Dim sHeartTimeOptionName = "HeartBeatServer"
        Dim sOptionValues(6) As String
        Dim sHeartTimeOptionValue As String = ""

        Cursor = Cursors.WaitCursor

        Dim i As Int32
        ' Index 2 (ModemBand) is read but never shown, whether the read succeeds or fails.
        For i = 0 To 5
            If axCZKEM1.GetSysOption(iMachineNumber, sOptionNames(i), sOptionValues(i)) Then
                Select Case i
                    Case 0
                        ' Only the exact value "0" unchecks the modem box. Any other returned
                        ' value checks it.
                        If sOptionValues(0) = "0" Then
                            CheckBox1.CheckState = CheckState.Unchecked
                        Else
                            CheckBox1.CheckState = CheckState.Checked
                        End If

                    Case 1
                        txt_APNname.Text = sOptionValues(1)
                    Case 2

                    Case 3
                        txt_UserName.Text = sOptionValues(3)
                    Case 4
                        txt_AccessNum.Text = sOptionValues(4)
                    Case 5
                        txt_LinkPWD.Text = sOptionValues(5)
                End Select
            Else
                ' The error code is fetched but not shown for these six options. A failed read
                ' just clears the matching box.
                axCZKEM1.GetLastError(idwErrorCode)
                Select Case i
                    Case 0

                    Case 1
                        txt_APNname.Text = ""
                    Case 2

                    Case 3
                        txt_UserName.Text = ""
                    Case 4
                        txt_AccessNum.Text = ""
                    Case 5
                        txt_LinkPWD.Text = ""
                End Select
            End If
        Next

        ' The heartbeat server read is the only one in this handler that shows an error, and it
        ' does so for any code except -2.
        If axCZKEM1.GetSysOption(iMachineNumber, sHeartTimeOptionName, sHeartTimeOptionValue) Then
            txt_HTserver.Text = sHeartTimeOptionValue
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            If idwErrorCode <> -2 Then
                MessageBox.Show("Operation failed,ErrorCode= " & idwErrorCode.ToString(), "Error")
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Converts the form to the six modem option values, writes five of them plus the heartbeat
    ''' server, and refreshes the device data after each successful write.
    ''' </summary>
    Private Sub btn_SetGPRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SetGPRS.Click
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim idwErrorCode As Integer = 0
        ' Stays 1 until any option in the loop fails. A heartbeat failure does not clear it, so
        ' the restart prompt can still appear after one.
        Dim idwFuncResult As Integer = 1

        Dim sOptionNames() As String = {"ModemEnable", "APN", "ModemBand", "ModemUserName", "ModemDialNumber", "ModemPassword"}
        Dim sOptionValues(5) As String
        sOptionValues(0) = CheckBox1.CheckState.ToString()
        sOptionValues(1) = txt_APNname.Text.Trim()
        ' ModemBand gets "0" here, but the loop skips index 2, so this value is never sent.
        sOptionValues(2) = "0"
        sOptionValues(3) = txt_UserName.Text.Trim()
        sOptionValues(4) = txt_AccessNum.Text.Trim()
        sOptionValues(5) = txt_LinkPWD.Text.Trim()

        Dim sHeartTimeOptionName = "HeartBeatServer"
        Dim sHeartTimeOptionValue As String = txt_HTserver.Text.Trim()

        Cursor = Cursors.WaitCursor

        Dim i As Int32
        For i = 0 To sOptionValues.Length - 1

            If i = 0 Then
                If sOptionValues(0) = "Unchecked" Then
                    sOptionValues(0) = "0"
                Else
                    sOptionValues(0) = "1"
                End If
            End If

            If i = 2 Then
                Continue For
            End If

            ' RefreshData runs after each successful option write, not once at the end.
            If axCZKEM1.SetSysOption(iMachineNumber, sOptionNames(i), sOptionValues(i)) Then
                axCZKEM1.RefreshData(iMachineNumber)
            Else
                idwFuncResult = 0
                axCZKEM1.GetLastError(idwErrorCode)
                ' Each failing option shows its own message box, so several can appear in one
                ' save.
                MessageBox.Show(sOptionNames(i) & " Operation failed,ErrorCode =" & idwErrorCode.ToString(), "Error")
            End If

        Next

        If axCZKEM1.SetSysOption(iMachineNumber, sHeartTimeOptionName, sHeartTimeOptionValue) Then
            axCZKEM1.RefreshData(iMachineNumber)
        Else
            axCZKEM1.GetLastError(idwErrorCode)
            MessageBox.Show("Operation failed,ErrorCode = " & idwErrorCode.ToString(), "Error")
        End If

        ' The restart is offered only when every option written in the loop succeeded.
        If idwFuncResult = 1 Then
            Result = MessageBox.Show("Successfully set GPRS parmeters" & vbNewLine & "You must re start clock for settings to take effect, re start now?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Result = Windows.Forms.DialogResult.Yes Then
                ReStart()
            End If

        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads four web server options and maps each to its field. The mode value arrives as text and
    ''' is parsed into the spinner's index.
    ''' </summary>
    Private Sub btn_GetADMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GetADMS.Click
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim idwErrorCode As Integer = 0
        Dim sOptionNames() As String = {"WebServerURLModel", "WebServerIP", "ICLOCKSVRURL", "WebServerPort"}
        Dim sOptionValues(4) As String

        Cursor = Cursors.WaitCursor
        Dim i As Int32
        For i = 0 To 3
            If axCZKEM1.GetSysOption(iMachineNumber, sOptionNames(i), sOptionValues(i)) Then
                Select Case i
                    Case 0
                        ' Assigning SelectedIndex fires SelectedItemChanged, which enables the IP
                        ' or URL box to match the device's mode.
                        WebSerURLModel_selete.SelectedIndex = Int32.Parse(sOptionValues(0))
                    Case 1
                        txt_IPAddress.Text = sOptionValues(1)
                    Case 2
                        txt_URLAddress.Text = sOptionValues(2)
                    Case 3
                        txt_Port.Text = sOptionValues(3)
                End Select
            Else
                Select Case i
                    Case 0
                        ' A failed mode read clears the spinner's displayed text rather than
                        ' resetting its index.
                        WebSerURLModel_selete.Text = ""
                    Case 1
                        txt_IPAddress.Text = ""
                    Case 2
                        txt_URLAddress.Text = ""
                    Case 3
                        txt_Port.Text = ""
                End Select
                ' The error code is fetched but not shown, so failed reads appear only as cleared
                ' fields.
                axCZKEM1.GetLastError(idwErrorCode)
            End If
        Next
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the four web server options from the form. It also reads the device's IsSupportDNS
    ''' option, which is only read and never written, to decide whether to warn about URL mode.
    ''' </summary>
    Private Sub btn_SetADMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SetADMS.Click
        If bIsConnected = False Then
            MessageBox.Show("Please connect the device first", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim idwErrorCode As Integer = 0
        Dim idwFuncResult As Integer = 1

        ' The fifth name, IsSupportDNS, is only read. The write loop below stops at index 3.
        Dim sOptionNames() As String = {"WebServerURLModel", "WebServerIP", "ICLOCKSVRURL", "WebServerPort", "IsSupportDNS"}
        Dim sOptionValues(5) As String
        ' The mode is sent as the spinner index: "0" when the IP box is active, "1" when the URL
        ' box is, and "-1" when nothing is selected.
        sOptionValues(0) = WebSerURLModel_selete.SelectedIndex.ToString()
        sOptionValues(1) = txt_IPAddress.Text.Trim()
        sOptionValues(2) = txt_URLAddress.Text.Trim()
        sOptionValues(3) = txt_Port.Text.Trim()
        Cursor = Cursors.WaitCursor
        Dim i As Int32
        Dim flag As Int32 = 0

        ' flag becomes 1 only when IsSupportDNS reads successfully and parses to 1. A failed read
        ' leaves it 0.
        If axCZKEM1.GetSysOption(iMachineNumber, sOptionNames(4), sOptionValues(4)) Then
            If Int32.Parse(sOptionValues(4)) = 1 Then
                flag = 1
            End If
        End If
        For i = 0 To 3
            If axCZKEM1.SetSysOption(iMachineNumber, sOptionNames(i), sOptionValues(i)) Then
                axCZKEM1.RefreshData(iMachineNumber)
            Else
                idwFuncResult = 0
                axCZKEM1.GetLastError(idwErrorCode)
                MessageBox.Show(sOptionNames(i) & " Operation failed, ErrorCode = " & idwErrorCode.ToString(), "Error")
            End If

            ' After the URL option (index 2) is written, URL mode with no DNS support shows a
            ' warning. The write has already happened and idwFuncResult is unchanged, so the
            ' restart prompt still appears.
            If i = 2 Then
                If WebSerURLModel_selete.SelectedIndex = 1 Then
                    If flag = 0 Then
                        MessageBox.Show(" Machine does not support the URL Mode")
                    End If
                End If
            End If
        Next

        ' The restart prompt depends only on the four option writes, not on the DNS warning.
        If idwFuncResult = 1 Then
            Result = MessageBox.Show("Successfully set ADMS parmeters" & vbNewLine & "You must re start clock for settings to take effect, re start now?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Result = Windows.Forms.DialogResult.Yes Then
                ReStart()
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub WebSerURLModel_selete_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebSerURLModel_selete.SelectedItemChanged
        ' Index 0 enables the IP box and index 1 the URL box, and the port stays enabled in both.
        ' Any other index leaves the boxes as they were.
        Select Case WebSerURLModel_selete.SelectedIndex
            Case 0
                txt_IPAddress.Enabled = True
                txt_URLAddress.Enabled = False
                txt_Port.Enabled = True
            Case 1
                txt_IPAddress.Enabled = False
                txt_URLAddress.Enabled = True
                txt_Port.Enabled = True
        End Select
    End Sub
End Class
