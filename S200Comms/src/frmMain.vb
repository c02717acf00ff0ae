''' <summary>
''' Main form. The jobs themselves are in modGeneral; each button or menu item starts one.
''' </summary>
Public Class frmMain
    Private FTPUser, FTPPassword As String

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AppName = "S200 Clock Communications"
        ' The words on the command line choose the mode: TAA for the attendance-only version, COMBINED
        ' when the first TPClocks clocks are polled by another program, FIRECALL for no FTP file.
        For Each Word As String In My.Application.CommandLineArgs
            Select Case UCase(Word)
                Case "TAA"
                    IsTaaVer = True
                Case "COMBINED"
                    Combined = True
                Case "FIRECALL"
                    FireCall = True
            End Select
        Next
        ConnectDatabase()
        ' A failed connection has already closed the form.
        If IsDisposed Then Exit Sub
        ' The FTP copy of the clockings is set in s200.ini, beside the admin password.
        Dim Ini As String = DBPath & "\s200.ini"
        SaveFTPFile = ReadIniValue(Ini, "settings", "SaveFTPFile") = "1"
        ServerFTPFolder = ReadIniValue(Ini, "settings", "ServerFTPFolder")
        FTPFileName = ReadIniValue(Ini, "settings", "FTPFileName")
        ClockOffset = Val(ReadIniValue(Ini, "settings", "ClockOffset"))
        FTPUser = ReadIniValue(Ini, "settings", "FTPUser")
        FTPPassword = ReadIniValue(Ini, "settings", "FTPPassword")
        GetData()
    End Sub

    ''' <summary>
    ''' Runs a job on the clock selected in ComboBox1, or on every clock for "All Clocks" (index 0);
    ''' index n is clock n-1. The error summary comes once, after the last clock.
    ''' </summary>
    Private Sub ForEachClock(ByVal Job As Action)
        Dim First, Last As Integer
        If ComboBox1.SelectedIndex = 0 Then
            First = 0
            Last = ClockNum - 1
        Else
            First = ComboBox1.SelectedIndex - 1
            Last = First
        End If
        ReDim ClockErrorList(1, 0)
        ClocksWithErrors = 0
        ClockErrorsFound = False
        NumberOfClocksBeingPolled = Last + 1
        For N As Integer = First To Last
            SelectClock(N)
            ConnectClock(True)
            If bIsConnected Then
                Job()
                ConnectClock(False)
            End If
        Next
    End Sub

    ''' <summary>Makes clock N the one whose ClockID and options go with the clockings.</summary>
    Private Sub SelectClock(ByVal N As Integer)
        CurrentClock = N
        FPonlyBL = FPOnly(CurrentClock)
        ClearOnlyBL = ClearOnly(CurrentClock)
        JobOnlyBL = JobOnly(CurrentClock)
    End Sub

    Private Sub btnGetClockings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetClockings.Click
        ForEachClock(AddressOf GetDataClock)
        ' SaveData writes no FTP file for FIRECALL.
        If SaveFTPFile And Not FireCall AndAlso My.Computer.FileSystem.FileExists(ClockPath & "\ftp\" & FTPFileName) Then
            UploadFile(ClockPath & "\ftp\" & FTPFileName, ServerFTPFolder.TrimEnd("/"c) & "/" & FTPFileName, FTPUser, FTPPassword)
        End If
    End Sub

    Private Sub btnSendNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendNames.Click
        ' GetData closed the connection.
        ConnectDatabase()
        GetEmployeeData()
        ForEachClock(AddressOf SendNames)
    End Sub

    Private Sub NamesToUSBColourToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NamesToUSBColourToolStripMenuItem.Click
        ConnectDatabase()
        GetEmployeeData()
        SendNamesUSB()
    End Sub

    Private Sub NamesToUSBBandWToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NamesToUSBBandWToolStripMenuItem.Click
        ConnectDatabase()
        GetEmployeeData()
        SendNamesUSBBandW()
    End Sub

    Private Sub ClockingsFromUSBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClockingsFromUSBToolStripMenuItem.Click
        If ClockFromFileSelected() Then GetDataFromUSB()
    End Sub

    Private Sub ClockingsFromCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClockingsFromCSVToolStripMenuItem.Click
        If ClockFromFileSelected() Then GetDataFromCSV()
    End Sub

    ''' <summary>The clockings of a file go with the clock selected in ComboBox1, not "All Clocks".</summary>
    Private Function ClockFromFileSelected() As Boolean
        If ComboBox1.SelectedIndex < 1 Then
            MsgBox("Please select the clock that the file came from", MsgBoxStyle.Exclamation, AppName)
            Return False
        End If
        SelectClock(ComboBox1.SelectedIndex - 1)
        Return True
    End Function

    Private Sub ErrorSummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ErrorSummaryToolStripMenuItem.Click
        ShowLog("CommErrorMsg.txt")
    End Sub

    Private Sub ErrorDetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ErrorDetailsToolStripMenuItem.Click
        ShowLog("S200CommErrorLog.txt")
    End Sub

    Private Sub ShowLog(ByVal FileName As String)
        If My.Computer.FileSystem.FileExists(DBPath & "\" & FileName) Then
            MsgBox(My.Computer.FileSystem.ReadAllText(DBPath & "\" & FileName), MsgBoxStyle.Information, AppName)
        Else
            MsgBox("No communication errors have been logged", MsgBoxStyle.Information, AppName)
        End If
    End Sub
End Class
