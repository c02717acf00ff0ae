Module modGeneral

    '    Clock Connection control
    Public AppName As String
    ''' <summary>
    ''' Single SDK object shared by every clock operation, so only one clock is connected at a time;
    ''' ConnectClock attaches it to the clock at CurrentClock and the other clock methods assume
    ''' that connection is open.
    ''' </summary>
    Public S200 As New zkemkeeper.CZKEM
    ''' <summary>
    ''' Device number passed to every S200 call; ConnectClock sets it to 1 on a successful connect,
    ''' and it is 0 until then.
    ''' </summary>
    Private iMachineNumber As Integer
    ''' <summary>
    ''' Shared connection: ConnectDatabase sets its connection string and opens it, and GetData and
    ''' GetEmployeeData close it when they finish.
    ''' </summary>
    Private CN As New OleDb.OleDbConnection
    Public ClockPath, DBPath As String
    ''' <summary>
    ''' IPAddList, PortList, ClockDesc and the public Version, FPOnly, ClearOnly, JobOnly and
    ''' ClockID arrays are parallel: GetData appends one element to each for every Network row with
    ''' an IP address, so index i in each describes the same clock and CurrentClock selects it.
    ''' </summary>
    Private IPAddList() As String
    Private PortList() As Long
    Private ClockDesc() As String
    ''' <summary>
    ''' Sale codes from the SaleCodes table, checked by SaleCodeOK; slot 0 holding 0 means the list
    ''' is still empty, and as Byte values the codes must fit 0 to 255.
    ''' </summary>
    Private SaleCode() As Byte
    ''' <summary>
    ''' Non-productive codes above 1999 from the NonProd table, checked by NonProdOK for work codes
    ''' 2000 to 2050.
    ''' </summary>
    Private NonProd() As Short
    ''' <summary>
    ''' Active employees from GetEmployeeData, one column per employee with row 0 the ID, row 1 the
    ''' name and row 2 the PIN.
    ''' </summary>
    Private Employees(,) As Object
    ''' <summary>
    ''' ClockNum counts the clocks GetData loaded; CurrentClock is the index into the clock arrays
    ''' for the clock being worked on.
    ''' </summary>
    Public ClockNum, CurrentClock As Byte
    ''' <summary>
    ''' Digit count of a job number, read from the System table; ProcessData uses it to split a work
    ''' code into job and sale code.
    ''' </summary>
    Private JobSize As Byte
    ''' <summary>
    ''' Clocking count the device reports; GetDataClock saves and clears only when it equals
    ''' iGLCount.
    ''' </summary>
    Private RecordCount As Integer
    ''' <summary>
    ''' Holds the Boolean result of Connect_Net and is set to False on disconnect.
    ''' </summary>
    Public bIsConnected As Object = False
    ''' <summary>
    ''' Set by SaveData; GetDataClock clears the clock only when it is True and resets it to False
    ''' afterwards.
    ''' </summary>
    Private DataSavedOK As Boolean
    ''' <summary>
    ''' Fields of the clocking being processed: GetDataClock, GetDataFromUSB or GetDataFromCSV fill
    ''' them, then ProcessData and ProcessDataFTP read them, so a reader that sets only some of them
    ''' leaves the rest from the previous record.
    ''' </summary>
    Private idwVerifyMode, idwEnrollNumber, idwInOutMode, idwYear, idwMonth, idwDay, idwHour, idwMinute, idwSecond, idwWorkCode As Integer
    Private idwReserved As Integer
    Private sdwEnrollNumber As String = ""
    ''' <summary>
    ''' Text pieces of the current clocking; ProcessData writes padded forms and ProcessDataFTP then
    ''' overwrites them with unpadded forms.
    ''' </summary>
    Private idSEnrollNumber, idSInOutMode, idSYear, idSMonth, idSDay, idsHour, idsMinute, idsSecond, idSWeekDay As String
    Private idSWorkCode As String = ""
    Private idsVerifyMode As String = ""
    Private idSSaleCode As String = ""
    ''' <summary>
    ''' Output line ProcessData builds for one clocking before appending it to TextBox1.
    ''' </summary>
    Private sText As String
    ''' <summary>
    ''' True selects the in/out attendance line in ProcessData, False the job and sale code line.
    ''' </summary>
    Private isTAA As Boolean
    Private JobNumLen As Byte
    ''' <summary>
    ''' Clockings passed through ProcessData since GetDataClock last reset it.
    ''' </summary>
    Private iGLCount As Integer
    ''' <summary>
    ''' Verify mode a clocking must have when FPonlyBL is set; any other value gets the Finger Print
    ''' error note in ProcessData.
    ''' </summary>
    Private Const FPMode As Integer = 1
    ''' <summary>
    ''' Per-clock options read by ProcessData; FireCall also stops SaveData writing the FTP file.
    ''' </summary>
    Public FireCall, FPonlyBL, ClearOnlyBL, JobOnlyBL, IsTaaVer, IsColour As Boolean
    Public VersionType As String = ""
    ''' <summary>
    ''' sTexttoSave gathers the comma-separated FTP lines across clockings until SaveData writes and
    ''' empties it.
    ''' </summary>
    Public Version(), sTexttoSave As String
    Public FPOnly(), ClearOnly(), JobOnly() As Boolean
    ''' <summary>
    ''' ClockID is parallel to the other clock arrays; ClockOffset is added to it only in the FTP
    ''' lines.
    ''' </summary>
    Public ClockID(), ClockOffset As Integer
    Public NumberTimeProClocks As Byte
    Public SaveFTPFile As Boolean
    Public ServerFTPFolder, FTPFileName As String
    ''' <summary>
    ''' Communication error table, one column per clock that failed: row 0 the clock description,
    ''' row 1 its error count. An unset (0, 0) compares equal to an empty string and means no error
    ''' has been logged yet.
    ''' </summary>
    Public ClockErrorList(,) As Object
    ''' <summary>
    ''' ClockNumberErrors is the running count for the current clock, ClocksWithErrors the column
    ''' LogCommsErrors writes next, and NumberOfClocksBeingPolled tells ConnectClock when the last
    ''' clock is being disconnected.
    ''' </summary>
    Public ClockNumberErrors, ClocksWithErrors, NumberOfClocksBeingPolled As Integer
    Public ClockErrorsFound, Combined As Boolean
    ''' <summary>
    ''' One writer reused by SaveData, the error reporters and MsgCommsErrors; each opens it, writes
    ''' and closes it before returning.
    ''' </summary>
    Public LogFile As IO.StreamWriter

#Region "Data Base access"
    ''' <summary>
    ''' Win32 INI file functions through their wide-character entry points, wrapped by WriteIniValue
    ''' and ReadIniValue.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Picks the database folder and file name from the registry setup key chosen by IsTaaVer and
    ''' opens CN with the Jet 4.0 provider.
    ''' </summary>
    Public Sub ConnectDatabase()
        Dim CNString, DBName As String
        If IsTaaVer Then
            ' Registry.GetValue returns the empty default if the value is missing but Nothing if
            ' the key itself is missing; either way the data source path then starts directly with
            ' the backslash.
            DBPath = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\ClockRite\setup", "DBPath", "")
            DBName = "DBClockrite.mdb"
        Else
            DBPath = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\TimePro\setup", "DBPath", "")
            DBName = "Tpro2000.mdb"
        End If
        ' The Jet 4.0 OLE DB provider exists only for 32-bit processes, so the open fails when the
        ' program runs as 64-bit.
        CNString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & DBPath & "\" & DBName & ";" & "Persist Security Info=True;" & "Jet OLEDB:Database Password=<DB_PASSWORD>"
        CN.ConnectionString = CNString
        Try
            CN.Open()
        Catch ex As Exception
            ' On failure the main form is closed and the sub returns normally, so callers cannot
            ' tell from the call itself that CN is still closed.
            MsgBox("Connection to Database failed, Please Restart the application " & ex.Message, vbInformation, AppName)
            frmMain.Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the System settings, the Network clock list, the sale codes and the non-productive
    ''' codes in that order over CN, then fills the clock selection combo; the connection is closed
    ''' on both the normal and the error path.
    ''' </summary>
    Public Sub GetData()
        Dim CM As New OleDb.OleDbCommand
        Dim DR As OleDb.OleDbDataReader
        Dim Q As Short
        Dim SQLString As String
        ' Each array restarts with one empty slot; an empty or zero slot 0 tells the loops below
        ' that the first row goes there and later rows grow the array.
        ReDim IPAddList(0)
        ReDim Version(0)
        ReDim PortList(0)
        ReDim FPOnly(0)
        ReDim ClearOnly(0)
        ReDim JobOnly(0)
        ReDim ClockID(0)
        ReDim SaleCode(0)
        ReDim NonProd(0)
        ReDim ClockDesc(0)
        Q = 0
        On Error GoTo ErrRtn
        SQLString = "SELECT JobSize, ClockPath, TPClocks FROM System"
        CM.CommandText = SQLString
        CM.Connection = CN
        DR = CM.ExecuteReader
        ' Only the first System row is read; with no row, ClockPath, JobSize and
        ' NumberTimeProClocks keep their earlier values.
        If DR.HasRows Then
            DR.Read()
            ClockPath = DR("ClockPath")
            JobSize = DR("JobSize")
            NumberTimeProClocks = DR("TPClocks")
        Else
            MsgBox("Error getting clock path info", vbExclamation, AppName)
        End If
        DR.Close()
        ' Ordered by ID so the array index follows clock ID order.
        SQLString = "SELECT IPAddress, PortNumber, Type, FPOnly, ClearOnly, JobsOnly, ID, Description FROM Network ORDER BY ID ASC"
        CM.CommandText = SQLString
        CM.Connection = CN
        CM.CommandType = System.Data.CommandType.Text
        DR = CM.ExecuteReader()
        'If combined, skip the TimePro clocks
        If (DR.HasRows And Combined) Then
            ' With Combined set, the first NumberTimeProClocks rows are read and dropped; for
            ' example a TPClocks value of 2 makes the third row index 0. If there are fewer rows,
            ' the extra Read calls just return False.
            Do Until Q = NumberTimeProClocks
                DR.Read()
                Q += 1
            Loop
        End If
        'If we have received data
        If DR.HasRows Then
            'While IP Address not blank
            While DR.Read()
                ' Rows with a blank IP address are skipped without taking an index, so array
                ' positions can differ from row positions.
                If DR("IPAddress") <> "" Then
                    'Get clock IP address
                    If IPAddList(0) = "" Then
                        IPAddList(0) = DR("IPAddress")
                        PortList(0) = DR("PortNumber")
                        Version(0) = DR("Type")
                        FPOnly(0) = DR("FPOnly")
                        ClearOnly(0) = DR("ClearOnly")
                        JobOnly(0) = DR("JobsOnly")
                        ClockID(0) = DR("ID")
                        ClockDesc(0) = DR("Description")
                        ' ClockNum is not reset in this sub, so each call adds to the count left
                        ' by an earlier one.
                        ClockNum += 1
                    Else
                        ' Every array grows by one element and takes this row at its new last
                        ' index, keeping all of them the same length.
                        ReDim Preserve IPAddList(UBound(IPAddList) + 1)
                        IPAddList(UBound(IPAddList)) = DR("IPAddress")
                        ReDim Preserve PortList(UBound(PortList) + 1)
                        PortList(UBound(PortList)) = DR("PortNumber")
                        ReDim Preserve Version(UBound(Version) + 1)
                        Version(UBound(Version)) = DR("Type")
                        ReDim Preserve FPOnly(UBound(FPOnly) + 1)
                        FPOnly(UBound(FPOnly)) = DR("FPOnly")
                        ReDim Preserve ClearOnly(UBound(ClearOnly) + 1)
                        ClearOnly(UBound(ClearOnly)) = DR("ClearOnly")
                        ReDim Preserve JobOnly(UBound(JobOnly) + 1)
                        JobOnly(UBound(JobOnly)) = DR("JobsOnly")
                        ReDim Preserve ClockID(UBound(ClockID) + 1)
                        ClockID(UBound(ClockID)) = DR("ID")
                        ReDim Preserve ClockDesc(UBound(ClockDesc) + 1)
                        ClockDesc(UBound(ClockDesc)) = DR("Description")
                        ClockNum += 1
                    End If
                End If
            End While
        End If
        DR.Close()
        ' All Clocks is item 0, so combo index n + 1 is clock index n; the saved selection
        ' defaults to 0, All Clocks.
        frmMain.ComboBox1.Items.Add("All Clocks")
        frmMain.ComboBox1.Items.AddRange(ClockDesc)
        frmMain.ComboBox1.SelectedIndex = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\TimePro\setup", "Clocknumber", 0)
        SQLString = "SELECT SCNum FROM SaleCodes"
        CM.CommandText = SQLString
        CM.Connection = CN
        DR = CM.ExecuteReader
        If DR.HasRows Then
            While DR.Read()
                ' A stored 0 in slot 0 counts as empty, so slot 0 is filled by the first nonzero
                ' code read.
                If SaleCode(0) = 0 Then
                    SaleCode(0) = DR("SCNum")
                Else
                    ReDim Preserve SaleCode(UBound(SaleCode) + 1)
                    SaleCode(UBound(SaleCode)) = DR("SCNum")
                End If
            End While
        Else
            MsgBox("Error getting Sale code Numbers", vbExclamation, AppName)
        End If
        DR.Close()
        ' Only codes of 2000 and above are loaded, matching the 2000 to 2050 range ProcessData
        ' checks with NonProdOK.
        SQLString = "SELECT NPNum FROM NonProd WHERE NPNum > 1999"
        CM.CommandText = SQLString
        CM.Connection = CN
        DR = CM.ExecuteReader
        If DR.HasRows Then
            While DR.Read()
                If NonProd(0) = 0 Then
                    NonProd(0) = DR("NPNum")
                Else
                    ReDim Preserve NonProd(UBound(NonProd) + 1)
                    NonProd(UBound(NonProd)) = DR("NPNum")
                End If
            End While
        Else
            MsgBox("Error getting Non Prod codes", vbExclamation, AppName)
        End If
        DR.Close()
        CN.Close()
        Exit Sub
ErrRtn:
        ' Resume Next keeps a second error, such as closing a reader that was never opened, from
        ' re-entering the handler.
        On Error Resume Next
        DR.Close()
        CN.Close()
        ErrReport("Module", "GetData", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Reads active employees (Status = 1) into Employees in ID order and then closes CN, so
    ''' ConnectDatabase must have reopened it first.
    ''' </summary>
    Public Sub GetEmployeeData()
        Dim CM As New OleDb.OleDbCommand
        Dim DR As OleDb.OleDbDataReader
        Dim I As Short
        Dim SQLString As String
        ReDim Employees(2, 0)
        I = 1
        'Will also get names here
        On Error GoTo ErrRtn
        SQLString = "SELECT Employees.EmpID, EmpName AS Emp, Pin FROM Employees WHERE Status=1 ORDER BY EmpID ASC"
        CM.CommandText = SQLString
        CM.Connection = CN
        DR = CM.ExecuteReader()
        If DR.HasRows Then
            While DR.Read()
                ' An unset Object compares equal to 0, so column 0 counts as empty while its ID is
                ' 0.
                If Employees(0, 0) = 0 Then
                    Employees(0, 0) = DR("EmpID")
                    Employees(1, 0) = DR("Emp")
                    Employees(2, 0) = DR("Pin")
                Else
                    ' ReDim Preserve may only enlarge the last dimension, so each employee adds a
                    ' column; I = 1 gives columns 0 and 1.
                    ReDim Preserve Employees(2, I)
                    Employees(0, I) = DR("EmpID")
                    Employees(1, I) = DR("Emp")
                    Employees(2, I) = DR("Pin")
                    I += 1
                End If
            End While
        Else
            MsgBox("Error getting Employee Numbers/Names", vbExclamation, AppName)
        End If
        DR.Close()
        CN.Close()
        Exit Sub
ErrRtn:
        On Error Resume Next
        DR.Close()
        CN.Close()
        ErrReport("Module", "GetEmployeeData", Err.Description, Err.Number, vbInformation)
    End Sub

#End Region

#Region "Clock Connections"

    ''' <summary>
    ''' Connect=True starts a new clock. Its error count restarts at 1, and if the previous clock
    ''' logged errors, ClocksWithErrors moves on so the next error gets a new column. CurrentClock
    ''' selects the clock in the parallel arrays filled by GetData.
    ''' </summary>
    Public Sub ConnectClock(ByVal Connect As Boolean)
        Dim iErr As Integer
        If Connect Then
            ClockNumberErrors = 1
            If ClockErrorsFound Then
                ClocksWithErrors += 1
                ClockErrorsFound = False
            End If
        End If
        If Connect = False Then
            S200.Disconnect()
            bIsConnected = False
            ' The error summary is shown once, when the last polled clock disconnects; with 3
            ' clocks polled it appears when CurrentClock is 2 and at least one error was logged.
            If (CurrentClock + 1) = (NumberOfClocksBeingPolled) And ClockErrorList(0, 0) <> "" Then
                MsgCommsErrors()
            End If
        Else
            ' Connect_Net returns True on success, and the Boolean is stored in the Object field.
            bIsConnected = S200.Connect_Net(IPAddList(CurrentClock), PortList(CurrentClock))
            If bIsConnected = True Then
                iMachineNumber = 1 ' In fact, when you are using the tcp/ip communication, this parameter will be ignored, that is any integer will all right. Here we use 1.
                S200.RegEvent(iMachineNumber, 65535) ' Here you can register the realtime events that you want to be triggered(the parameters 65535 means registering all)
                ' IsColour decides which SDK calls the other methods use: the SSR_ log and user
                ' calls with string enrollment numbers, or the older calls with integer numbers.
                If S200.IsTFTMachine(iMachineNumber) Then
                    IsColour = True
                Else
                    IsColour = False
                End If
                Exit Sub
            Else
                frmMain.Cursor = Cursors.Default
                ' The SDK error code is logged in the clock's error column, then written to the
                ' comm log with NoMsg True, so a failed connect shows no dialog of its own.
                S200.GetLastError(iErr)
                If iErr = -7 Then
                    LogCommsErrors()
                    CommErrReport("Module", "ConnectClock", ClockDesc(CurrentClock), iErr, vbInformation, True) 'operation failed
                Else
                    LogCommsErrors()
                    CommErrReport("Module", "ConnectClock", ClockDesc(CurrentClock), iErr, vbInformation, True)
                End If
                ' After a failed connect the summary test compares against ClockNum, the number of
                ' clocks loaded by GetData, rather than NumberOfClocksBeingPolled.
                If (CurrentClock + 1) = ClockNum And ClockErrorList(0, 0) <> "" Then
                    MsgCommsErrors()
                End If
            End If
        End If

    End Sub

    Public Sub GetDataClock()
        ' The device is disabled while the log data is read and enabled again
        ' when the operation is completed.
        Dim iErr, vnTotalLogCount As Integer
        On Error GoTo ErrRtn
        ' Reset per download; ProcessData increments it for every record, and the total is
        ' compared with the device's count at the end.
        iGLCount = 0
        S200.EnableDevice(iMachineNumber, False)
        ' The value read for status 6 is used as the number of clockings stored on the device; a
        ' failed status read goes to the comm error branch at the bottom.
        If S200.GetDeviceStatus(iMachineNumber, 6, vnTotalLogCount) = True Then
            If vnTotalLogCount > 0 Then
                RecordCount = vnTotalLogCount
                frmMain.TextBox1.Text &= " Found " & RecordCount.ToString & " Clocking(s) for Clock " & (CurrentClock + 1).ToString & vbCrLf
                ' ReadGeneralLogData loads the log on the device side; each Get call in the loops
                ' below then fills the idw fields with one record and returns False when none are
                ' left.
                If S200.ReadGeneralLogData(iMachineNumber) Then
                    If Not IsColour Then
                        'Read all the attendance records from the clock
                        While S200.GetGeneralExtLogData(iMachineNumber, idwEnrollNumber, idwVerifyMode, idwInOutMode, idwYear, _
                                                             idwMonth, idwDay, idwHour, idwMinute, idwSecond, _
                                                        idwWorkCode, idwReserved)
                            ProcessData()
                            If SaveFTPFile Then ProcessDataFTP()
                        End While
                    Else
                        ' Colour devices return the enrollment number as a string; it is converted
                        ' into the Integer field below, and a non-numeric value raises an error
                        ' into ErrRtn.
                        While S200.SSR_GetGeneralLogData(iMachineNumber, sdwEnrollNumber, idwVerifyMode, idwInOutMode, idwYear, _
                                                          idwMonth, idwDay, idwHour, idwMinute, idwSecond, _
                                                     idwWorkCode)
                            idwEnrollNumber = sdwEnrollNumber
                            ProcessData()
                            'If it is a FTP site add files to temp string
                            If SaveFTPFile Then ProcessDataFTP()

                        End While
                    End If
                    frmMain.TextBox1.Text &= " Downloaded " & iGLCount.ToString & " Clocking(s)" & vbCrLf
                Else
                    S200.GetLastError(iErr)
                    If iErr <> 0 Then
                        LogCommsErrors()
                        CommErrReport("Module", "GetDataClock", ClockDesc(CurrentClock), iErr, vbInformation, True)
                    Else
                        MsgBox("No data from terminal returns!", vbExclamation, AppName)
                    End If
                End If
                ' Data is saved and removed from the clock only when every reported clocking came
                ' through; a count of 120 with 118 processed leaves the clock untouched and the
                ' lines only in TextBox1. A failed ReadGeneralLogData leaves iGLCount at 0, which
                ' also lands here.
                If RecordCount = iGLCount Then
                    SaveData()
                    If DataSavedOK = True Then
                        ' ClearData is called only here, after the file write succeeded, so
                        ' clockings are removed from the device only once they are on disk.
                        ClearData()
                        DataSavedOK = False
                    Else
                        DataSavedOK = False
                    End If
                Else

                    MsgBox("Not all records were downloaded, Please repeat operation", vbInformation, AppName)
                End If
            Else
                frmMain.TextBox1.Text &= " No Clocking Records for Clock " & (CurrentClock + 1).ToString & vbCrLf
            End If
        Else
            S200.GetLastError(iErr)
            LogCommsErrors()
            CommErrReport("Module", "GetDataClock", ClockDesc(CurrentClock), iErr, vbInformation, True)
        End If
        ' The device is enabled again both here and in ErrRtn.
        S200.EnableDevice(iMachineNumber, True)
        Exit Sub
ErrRtn:
        S200.EnableDevice(iMachineNumber, True)
        ErrReport("Module", "GetDataClock", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Turns the clocking held in the idw fields into one fixed-width text line and appends it to
    ''' TextBox1: an in/out attendance line when the work code is 0 or IsTaaVer is set, otherwise a
    ''' job line with work code and sale code. Problem clockings get an ERROR note rather than being
    ''' dropped.
    ''' </summary>
    Private Sub ProcessData()
        Dim IsError As Boolean
        iGLCount += 1
        IsError = False 'Reset error flag
        If idwWorkCode = 0 Then
            isTAA = True
        Else
            isTAA = False
        End If
        'If TAA version of TP then always get in out.
        If IsTaaVer Then
            isTAA = True
        End If
        ' Enrollment numbers over three digits are kept unpadded and marked as an error; in a job
        ' line the work code part is then skipped.
        If Len(idwEnrollNumber.ToString) > 3 Then
            IsError = True
            sText = "ERROR "
            idSEnrollNumber = idwEnrollNumber.ToString
        Else
            sText = " "
            If isTAA = False Then
                ' Job clockings shift the number by 1000, so 42 becomes 1042 and then 00001042,
                ' while attendance clockings give 00000042. The field itself is changed, so
                ' ProcessDataFTP, which runs after this, also sees 1042.
                idwEnrollNumber += 1000
            End If
            idSEnrollNumber = idwEnrollNumber.ToString
            Do Until Len(idSEnrollNumber) = 8
                idSEnrollNumber = "0" + idSEnrollNumber
            Loop
        End If
        ' The date is rebuilt as "day month year" text and read in that order, whatever the culture.
        idSWeekDay = DayID(idwDay.ToString & " " & idwMonth.ToString & " " & idwYear.ToString)
        If idwDay < 10 Then
            idSDay = "0" + idwDay.ToString
        Else
            idSDay = idwDay.ToString
        End If
        If idwMonth < 10 Then
            idSMonth = "0" + idwMonth.ToString
        Else
            idSMonth = idwMonth.ToString
        End If
        ' Two-digit year by subtraction, so 2024 gives 24.
        idSYear = (idwYear - 2000).ToString
        If idwHour < 10 Then
            idsHour = "0" + idwHour.ToString
        Else
            idsHour = idwHour.ToString
        End If
        If idwMinute < 10 Then
            idsMinute = "0" + idwMinute.ToString
        Else
            idsMinute = idwMinute.ToString
        End If
        'Build return text
        If isTAA Then
            'Build text if TAA control
            If idwInOutMode = 0 Then
                idSInOutMode = "I"
            Else
                idSInOutMode = "O"
            End If
            sText += idSEnrollNumber + " "
            sText += idSWeekDay + " "
            sText += idSDay & idSMonth & idSYear & "  "
            sText += idsHour & idsMinute & " " & idSInOutMode
            sText += " " + ClockID(CurrentClock).ToString
            If IsError Then
                sText += " Employee number > 999" & vbCrLf
            Else
                sText += vbCrLf
            End If
            ' Only one note is added, checked in this order: JobOnlyBL, then ClearOnlyBL, then a
            ' non-fingerprint verify mode under FPonlyBL; a leading > marks the line.
            If JobOnlyBL Then
                sText = ">" & sText & "ERROR above is an attendance clocking (Only Job Clockings accepted)" & vbCrLf
            ElseIf ClearOnlyBL Then
                sText = ">" & sText & "ERROR Above clocking not processed (Clear Data Only)" & vbCrLf
            ElseIf FPonlyBL = True And idwVerifyMode <> FPMode Then
                sText = ">" & sText & "ERROR Above clocking not made by Finger Print" & vbCrLf
            End If
            frmMain.TextBox1.Text += sText
            Exit Sub
        Else
            ' Job line: enrollment, day, date and time, then the work code and sale code chosen by
            ' the branches below.
            sText += idSEnrollNumber + " "
            sText += idSWeekDay + " "
            sText += idSDay & idSMonth & idSYear & "  "
            sText += idsHour & idsMinute & "  "
            ' Digit count of the work code; compared with JobSize to decide whether the last two
            ' digits are a sale code.
            JobNumLen = Len(idwWorkCode.ToString)
            If IsError Then
                sText += " Employee number > 999" & vbCrLf
            Else
                ' Work codes below 2000 (never 0 here, since 0 selects the attendance line) are
                ' replaced by 2042 with sale code 5 and marked as an error.
                If idwWorkCode < 2000 Then
                    IsError = True
                    idSWorkCode = "00002042"
                    idSSaleCode = "  00000005"
                ElseIf idwWorkCode > 1999 And idwWorkCode < 2051 Then
                    ' Codes 2000 to 2050 are kept when NonProdOK finds them in NonProd and
                    ' otherwise replaced by 2042; both are four digits, so the four zeros make
                    ' eight.
                    If NonProdOK(idwWorkCode) Then
                        idSWorkCode = idwWorkCode.ToString
                    Else
                        IsError = True
                        idSWorkCode = "2042"
                    End If
                    idSWorkCode = "0000" + idSWorkCode
                    idSSaleCode = "  00000005"
                ElseIf JobNumLen = JobSize + 2 Then
                    'Even TPro number with Sale Code
                    idSWorkCode = Left(idwWorkCode.ToString, JobSize)
                    ' With JobSize 6, work code 12345607 has 8 digits: the job is 123456, padded
                    ' to 00123456, and 07 is the sale code.
                    Do Until Len(idSWorkCode) = 8
                        idSWorkCode = "0" + idSWorkCode
                    Loop
                    ' The two-digit text is converted to Byte for SaleCodeOK, so 07 is looked up
                    ' as 7; an unknown code becomes 10 and the line is marked as an error.
                    If SaleCodeOK(Right(idwWorkCode.ToString, 2)) Then
                        idSSaleCode = Right(idwWorkCode.ToString, 2)
                    Else
                        IsError = True
                        idSSaleCode = "10"
                    End If
                    Do Until Len(idSSaleCode) = 8
                        idSSaleCode = "0" + idSSaleCode
                    Loop

                    ' Two spaces separate the eight-digit sale code from the work code in the
                    ' line.
                    idSSaleCode = "  " + idSSaleCode
                ElseIf JobNumLen = JobSize Then
                    'Even TPro number without sale code.
                    idSWorkCode = idwWorkCode.ToString
                    Do Until Len(idSWorkCode) = 8
                        idSWorkCode = "0" + idSWorkCode
                    Loop
                    ' A work code of exactly JobSize digits has no sale code; 10 is used and the
                    ' line is not marked as an error.
                    idSSaleCode = "10"

                    Do Until Len(idSSaleCode) = 8
                        idSSaleCode = "0" + idSSaleCode
                    Loop
                    idSSaleCode = "  " + idSSaleCode
                Else
                    ' Any other length is an error: longer codes keep the first JobSize digits and
                    ' shorter ones drop the last two. Codes reaching here are at least 2051, so
                    ' they have at least four digits and JobNumLen - 2 is at least 2.
                    IsError = True
                    If JobNumLen > JobSize + 2 Then
                        idSWorkCode = Left(idwWorkCode.ToString, JobSize)
                    Else
                        idSWorkCode = Left(idwWorkCode.ToString, JobNumLen - 2)
                    End If

                    ' A job part below 2051 is taken as non-productive and replaced by 2042; with
                    ' JobSize 6, the code 2500 gives the part 25 and so 2042.
                    If Val(idSWorkCode) < 2051 Then
                        'Less than 2051 must be non prod.
                        idSWorkCode = "2042"

                    End If
                    Do Until Len(idSWorkCode) = 8
                        idSWorkCode = "0" + idSWorkCode
                    Loop
                    ' The substituted 2042 always takes sale code 5; other jobs try the last two
                    ' digits and fall back to 10.
                    If idSWorkCode = "00002042" Then
                        idSSaleCode = "5"
                    Else
                        If SaleCodeOK(Right(idwWorkCode.ToString, 2)) Then
                            idSSaleCode = Right(idwWorkCode.ToString, 2)
                        Else
                            idSSaleCode = "10"
                        End If
                    End If
                    Do Until Len(idSSaleCode) = 8
                        idSSaleCode = "0" + idSSaleCode
                    Loop
                    idSSaleCode = "  " + idSSaleCode

                End If
                ' Work code, sale code and clock ID end the line; the error note below quotes the
                ' original work code.
                sText += idSWorkCode & idSSaleCode & " " & ClockID(CurrentClock).ToString & vbCrLf
                If IsError Then
                    sText += " ERROR: Above clocking had invalid Job / Sale Code (" & idwWorkCode.ToString & ")" & vbCrLf
                End If
                ' Job lines only check ClearOnlyBL; the JobOnlyBL and FPonlyBL notes apply to
                ' attendance lines.
                If ClearOnlyBL Then
                    sText = ">" & sText & "ERROR Above clocking not processed (Clear Data Only)" & vbCrLf
                End If
            End If
            frmMain.TextBox1.Text += sText
        End If
    End Sub

    ''' <summary>
    ''' Appends one comma-separated line for the current clocking to sTexttoSave: enrollment, day,
    ''' month, year, hour, minute, second, in/out, verify mode, work code, download time and clock
    ''' ID plus ClockOffset, each followed by a comma. Values are not padded, and lines are joined
    ''' with CRLF with none after the last.
    ''' </summary>
    Private Sub ProcessDataFTP()
        Dim sFTPData As String = ""
        Dim NewClockID As Integer
        On Error GoTo ErrRtn
        ' Reads idwEnrollNumber after ProcessData has run, so job clockings carry the 1000 added
        ' there.
        idSEnrollNumber = idwEnrollNumber.ToString
        idSDay = idwDay.ToString
        idSMonth = idwMonth.ToString
        idSYear = idwYear.ToString
        idsHour = idwHour.ToString
        idsMinute = idwMinute.ToString
        idsSecond = idwSecond.ToString
        idSInOutMode = idwInOutMode.ToString
        idsVerifyMode = idwVerifyMode.ToString
        idSWorkCode = idwWorkCode.ToString

        sFTPData = idSEnrollNumber & ","
        sFTPData &= idSDay & "," & idSMonth & "," & idSYear & ","
        sFTPData &= idsHour & "," & idsMinute & "," & idsSecond & ","
        sFTPData &= idSInOutMode & ","
        sFTPData &= idsVerifyMode & "," & idSWorkCode & ","
        ' In a .NET custom format the / is the culture's date separator, so the download stamp
        ' follows the machine's regional settings.
        sFTPData &= Format(Now(), "dd/MM/yyyy HH:mm:ss") & ","
        ' For example clock ID 3 with ClockOffset 100 is written as 103.
        NewClockID = ClockID(CurrentClock) + ClockOffset
        sFTPData &= NewClockID.ToString & ","
        If sTexttoSave = "" Then
            sTexttoSave = sFTPData
        Else
            sTexttoSave &= vbCrLf & sFTPData
        End If

        Exit Sub
ErrRtn:
        ErrReport("Module", "ProcessDataFTP", Err.Description, Err.Number, vbInformation, True)
        ' Resume Next goes on with the statement after the one that failed, so the remaining
        ' fields are still added.
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends a date header and the whole of TextBox1 to Timepro.csv in ClockPath, then, when FTP
    ''' output is on and FireCall is off, copies that file to Timeprotemp.csv and appends
    ''' sTexttoSave to the named file in the ftp folder.
    ''' </summary>
    Private Sub SaveData()
        On Error GoTo ErrRtn
        LogFile = My.Computer.FileSystem.OpenTextFileWriter(ClockPath & "\Timepro.csv", True)
        LogFile.WriteLine("Date / Time " & Now() & vbCrLf)
        ' The whole text box is written, status lines included; ClearData replaces the text
        ' afterwards, so it is not written again for the next clock, but when the clock is not
        ' cleared the text stays and is written again by the next save.
        LogFile.WriteLine(frmMain.TextBox1.Text)
        LogFile.Close()
        ' Set before the FTP step; an error there reaches ErrRtn and sets it back to False, so the
        ' clock is then not cleared.
        DataSavedOK = True
        'Copy file and write data to Ftp folder
        If SaveFTPFile And FireCall = False Then
            ' FileCopy overwrites an existing Timeprotemp.csv.
            FileCopy(ClockPath & "\Timepro.csv", ClockPath & "\Timeprotemp.csv")
            LogFile = My.Computer.FileSystem.OpenTextFileWriter(ClockPath & "\ftp\" & FTPFileName, True)
            LogFile.WriteLine(sTexttoSave)
            LogFile.Close()
            ' Emptied only after a successful write, so a failure keeps the lines for the next
            ' save.
            sTexttoSave = ""
        End If

        Exit Sub
ErrRtn:
        DataSavedOK = False
        ErrReport("Module", "SaveData", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Deletes the attendance log on the device, refreshes it and waits two seconds before
    ''' replacing TextBox1 with a confirmation; a failed clear is logged through the comm error path
    ''' without a dialog and the log stays on the device.
    ''' </summary>
    Private Sub ClearData()
        Dim iErr As Integer
        On Error GoTo ErrRtn
        If S200.ClearGLog(iMachineNumber) Then
            S200.RefreshData(iMachineNumber)
            ' DoEvents lets the form repaint before Sleep blocks the UI thread for 2000 ms.
            Application.DoEvents()
            System.Threading.Thread.Sleep(2000)
            frmMain.TextBox1.Text = " Data Cleared from the clock" & vbCrLf
            Exit Sub
        Else
            S200.GetLastError(iErr)
            LogCommsErrors()
            CommErrReport("Module", "ClearData", ClockDesc(CurrentClock), iErr, vbInformation, True)
            Exit Sub
        End If
ErrRtn:
        ErrReport("Module", "ClearData", Err.Description, Err.Number, vbInformation)
    End Sub

    ''' <summary>
    ''' Writes every employee in Employees to the connected clock, then a user 1000 named Admin,
    ''' with the device disabled during the writes and the progress bar stepped per user; a failed
    ''' write is logged and the loop goes on.
    ''' </summary>
    Public Sub SendNames()
        Dim eCode As Integer
        Dim UserarLen As Short
        Dim I As Short
        Dim EID As Integer
        Dim Privilege As Integer
        Dim EN, EnrollNo As String
        Dim Pwrd As String = ""
        'Do Not Remove this line
        Privilege = 0

        On Error GoTo ErrRtn
        ' Length counts all three rows, so 25 employees give 75 / 3 - 1 = 24, the last column
        ' index.
        UserarLen = CInt((Employees.Length / 3) - 1)
        S200.EnableDevice(iMachineNumber, False)
        'Set up progress bar
        With frmMain.PBar1
            .Visible = True
            .Minimum = 1
            .Maximum = UserarLen + 1
            .Value = 1
            .Step = 1
        End With
        For I = 0 To UserarLen
            'Get the ID to store with Name
            EnrollNo = Employees(0, I).ToString
            EID = Employees(0, I)
            EN = Employees(1, I).ToString
            ' A PIN of 0 means no password is set.
            If Employees(2, I).ToString = "0" Then
                Pwrd = ""
            Else
                Pwrd = Employees(2, I).ToString
            End If
            'Remove any previous proper case and convert to proper case
            EN = StrConv(EN, VbStrConv.ProperCase)
            'For ID numbers up to 9999
            If IsColour = False Then
                S200.SetStrCardNumber(EnrollNo) 'Set the card number
                If S200.SetUserInfo(iMachineNumber, EnrollNo, EN, Pwrd, Privilege, True) Then
                    'This writes only valid length names to clock(10 chars or less, 1-4 numbers)
                    frmMain.TextBox1.Text += "Sent " & EnrollNo & vbTab & EN & "   to the clock" & vbCrLf
                    If S200.SetUserExtName(iMachineNumber, EID, EN) Then
                        frmMain.TextBox1.Text += "Sent " & EnrollNo & vbTab & EN & "  Full name to the clock" & vbCrLf
                    End If

                Else
                    S200.GetLastError(eCode)
                    LogCommsErrors()
                    CommErrReport("Module", "SendNames", ClockDesc(CurrentClock), eCode, vbInformation, True)
                End If
            Else
                S200.SetStrCardNumber(EnrollNo) 'Set the card number
                If S200.SSR_SetUserInfo(iMachineNumber, EID.ToString, EN, Pwrd, Privilege, True) Then
                    'This writes only valid length names to clock(24 chars or less, 1-10 numbers)
                    frmMain.TextBox1.Text += "Sent " & EnrollNo & vbTab & EN & "   to the clock" & vbCrLf
                Else
                    S200.GetLastError(eCode)
                    LogCommsErrors()
                    CommErrReport("Module", "SendNames", ClockDesc(CurrentClock), eCode, vbInformation, True)
                End If
            End If
            frmMain.PBar1.PerformStep()
        Next
        Pwrd = ""
        ' The admin password comes from the admin key in the settings section of s200.ini in
        ' DBPath; a missing or empty value falls back to a fixed default, and other values are
        ' trimmed.
        Pwrd = ReadIniValue(DBPath & "\s200.ini", "settings", "admin")
        If Pwrd = "" Then
            Pwrd = "1234"
        Else
            Pwrd = Trim(Pwrd)
        End If
        EN = "Admin"

        ' Admin is user 1000 with privilege 3, unlike the 0 used for employees, and its card
        ' number is 1000 too.
        S200.SetStrCardNumber(1000) 'Set the card number
        If IsColour = False Then
            If S200.SetUserInfo(iMachineNumber, 1000, EN, Pwrd, 3, True) Then
                'This writes only valid length names to clock(10 chars or less, 1-4 numbers)
                frmMain.TextBox1.Text += "Sent 1000 Admin to the clock" & vbCrLf
            Else
                S200.GetLastError(eCode)
                LogCommsErrors()
                CommErrReport("Module", "SendNames", ClockDesc(CurrentClock), eCode, vbInformation, True)
            End If
        Else
            If S200.SSR_SetUserInfo(iMachineNumber, 1000, EN, Pwrd, 3, True) Then
                'This writes only valid length names to clock (24 chars or less, 1-10 numbers)
                frmMain.TextBox1.Text += "Sent 1000 Admin to the clock" & vbCrLf
            Else
                S200.GetLastError(eCode)
                LogCommsErrors()
                CommErrReport("Module", "SendNames", ClockDesc(CurrentClock), eCode, vbInformation, True)
            End If
        End If
        frmMain.PBar1.PerformStep()
        ' RefreshData runs once after all writes, before the device is enabled again.
        S200.RefreshData(iMachineNumber)
        S200.EnableDevice(iMachineNumber, True)
        frmMain.PBar1.Visible = False
        Exit Sub
ErrRtn:
        S200.EnableDevice(iMachineNumber, True)
        ErrReport("Module", "SendNames", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Builds user.dat in 72-byte records, one per employee and then an Admin record, using the
    ''' record builder in Structs.UDisk, and writes it to the file chosen in the save dialog;
    ''' cancelling writes nothing.
    ''' </summary>
    Public Sub SendNamesUSB()
        Dim sUserData() As Byte
        Dim ArrData() As Byte
        Dim UserarLen As Short
        Dim I As Short
        Dim EN As String
        Dim EID As Integer
        Dim AllDataLen As Integer
        Dim Group As Integer
        Dim EnrollNo, Pwrd As String
        Dim TimeZones As String
        Pwrd = ""
        'Do Not Remove this line
        Dim TPDat As New Structs.UDisk
        Dim RecordNumber As Integer
        Dim Privilege As Integer
        Privilege = 0
        Group = 1
        TimeZones = "0   "
        ReDim sUserData(71)
        AllDataLen = 0
        UserarLen = CInt((Employees.Length / 3) - 1)
        ' Room for UserarLen + 1 employees plus Admin; 25 employees give (24 + 2) * 72 = 1872
        ' bytes.
        ReDim ArrData((UserarLen + 2) * 72 - 1)
        frmMain.SaveFileDialog1.Filter = "user(*.dat)|*.dat"
        frmMain.SaveFileDialog1.FileName = "user.dat"
        On Error GoTo ErrRtn
        If frmMain.SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            For I = 0 To UserarLen

                'Remove any previous proper case and convert to proper case
                EnrollNo = Employees(0, I).ToString
                EN = Employees(1, I).ToString
                EN = StrConv(EN, VbStrConv.ProperCase)
                ' Names are cut or space-padded to exactly 24 characters.
                If Len(EN) > 24 Then 'Name too big
                    EN = Left(EN, 24)
                ElseIf Len(EN) < 24 Then 'Name not big enough
                    Do Until Len(EN) = 24
                        EN &= " "
                    Loop
                End If
                EID = Convert.ToInt32(Employees(0, I))
                If Employees(2, I).ToString = "0" Then
                    Pwrd = ""
                Else
                    Pwrd = Employees(2, I).ToString

                End If
                ' Passwords shorter than 8 characters are padded with null characters; longer ones
                ' are left as they are.
                Do Until Len(Pwrd) >= 8
                    Pwrd &= vbNullChar
                Loop
                ' Records are numbered from 1.
                RecordNumber = I + 1
                TPDat.SetSSRUserInfoToDat(sUserData, RecordNumber, Privilege, Pwrd, EN, EID, Group, TimeZones, EnrollNo)
                ' Each 72-byte record goes at the next offset: 0, 72, 144 and so on.
                Array.Copy(sUserData, 0, ArrData, AllDataLen, 72)
                sUserData = Nothing 'clear the variable
                AllDataLen += 72

            Next
            'Add admin user
            EnrollNo = "1000"
            EN = "Admin                   "
            EID = 1000
            Pwrd = ""

            Pwrd = ReadIniValue(DBPath & "\s200.ini", "settings", "admin")
            If Pwrd = "" Then
                Pwrd = "1234"
            Else
                Pwrd = Trim(Pwrd)
            End If

            Do Until Len(Pwrd) >= 8
                Pwrd &= vbNullChar
            Loop
            ' Admin is written with privilege 14 and ID 1000.
            Privilege = 14
            RecordNumber = I + 1
            TPDat.SetSSRUserInfoToDat(sUserData, RecordNumber, Privilege, Pwrd, EN, EID, Group, TimeZones, EnrollNo)
            Array.Copy(sUserData, 0, ArrData, AllDataLen, 72)
            sUserData = Nothing 'clear the variable
            System.IO.File.WriteAllBytes(frmMain.SaveFileDialog1.FileName, ArrData)
            MsgBox("Names sent to USB", MsgBoxStyle.Information, AppName)
        End If


        Exit Sub
ErrRtn:
        ErrReport("Module", "SendNamesUSB", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Same flow as SendNamesUSB, but with 28-byte records from SetUserInfoToDat, names fixed at 8
    ''' characters, passwords space-padded to at least 5, and numeric enrollment and time zone
    ''' values.
    ''' </summary>
    Public Sub SendNamesUSBBandW()
        Dim sUserData(), ArrData() As Byte
        Dim UserarLen As Short
        Dim I As Short
        Dim EN As String
        Dim EID As Integer
        Dim AllDataLen As Integer
        Dim Group As Integer
        Dim EnrollNo As Integer
        Dim Pwrd As String
        Dim TimeZones As Integer
        Pwrd = ""
        'Do Not Remove this line
        Dim TPDat As New Structs.UDisk
        Dim RecordNumber As Integer
        Dim Privilege As Integer
        Privilege = 0
        Group = 1
        TimeZones = 0
        sUserData = Nothing
        AllDataLen = 0
        UserarLen = CInt((Employees.Length / 3) - 1)
        ' 25 employees give (24 + 2) * 28 = 728 bytes, the last 28 for Admin.
        ReDim ArrData((UserarLen + 2) * 28 - 1)

        frmMain.SaveFileDialog1.Filter = "user(*.dat)|*.dat"
        frmMain.SaveFileDialog1.FileName = "user.dat"
        On Error GoTo ErrRtn
        If frmMain.SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            For I = 0 To UserarLen
                EnrollNo = Employees(0, I)

                'Remove any previous proper case and convert to proper case
                EN = Employees(1, I).ToString
                EN = StrConv(EN, VbStrConv.ProperCase)
                If Len(EN) > 8 Then
                    EN = Left(EN, 8)
                ElseIf Len(EN) < 8 Then
                    Do Until Len(EN) = 8
                        EN &= " "
                    Loop
                End If
                EID = Convert.ToInt32(Employees(0, I))
                If Employees(2, I).ToString = "0" Then
                    ' No PIN is written as five spaces.
                    Pwrd = "     "
                Else
                    Pwrd = Employees(2, I).ToString
                    Do Until Len(Pwrd) >= 5
                        Pwrd &= " "
                    Loop
                End If

                RecordNumber = I + 1
                'Get string material
                TPDat.SetUserInfoToDat(sUserData, RecordNumber, Privilege, Pwrd, EN, EID, Group, TimeZones, EnrollNo)
                'Copy string material to array of data
                Array.Copy(sUserData, 0, ArrData, AllDataLen, 28)
                sUserData = Nothing
                AllDataLen += 28
            Next
            'Add TimePro Id of 1000 for Admin
            EnrollNo = 1000
            EN = "Admin   "
            EID = 1000
            Pwrd = ""
            Pwrd = ReadIniValue(DBPath & "\s200.ini", "settings", "admin")
            If Pwrd = "" Then
                ' The fallback default already has five characters with its trailing space.
                Pwrd = "1234 "
            Else
                Pwrd = Trim(Pwrd)
                Do Until Len(Pwrd) >= 5
                    Pwrd &= " "
                Loop
            End If
            Privilege = 14
            RecordNumber = I + 1
            'Get string material
            TPDat.SetUserInfoToDat(sUserData, RecordNumber, Privilege, Pwrd, EN, EID, Group, TimeZones, EnrollNo)
            'Copy string material to array of data
            Array.Copy(sUserData, 0, ArrData, AllDataLen, 28)
            sUserData = Nothing
            System.IO.File.WriteAllBytes(frmMain.SaveFileDialog1.FileName, ArrData)
            MsgBox("Names sent to USB", MsgBoxStyle.Information, AppName)
        End If

        Exit Sub
ErrRtn:
        ErrReport("Module", "SendNamesUSBB&W", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Reads an attendance .dat file chosen by the user, splits it into records ending in CR LF,
    ''' decodes each with GetAttLogFromDat into the idw fields, runs ProcessData, then saves with
    ''' SaveData; no FTP line is made and the clock is not cleared.
    ''' </summary>
    Public Sub GetDataFromUSB()
        Dim ArrAllData() As Byte
        Dim ArrOneLogData() As Byte
        Dim IdLen As Integer
        'Local variables passing to GetAttLogFromDat function
        Dim EnrollNo As String
        Dim AttTime As String
        Dim WorkCode As String
        Dim InOutState As String
        Dim Verify As String
        Dim Reserved As String
        'Do Not Remove this line
        Dim TPDat As New Structs.UDisk
        ArrAllData = Nothing
        EnrollNo = ""
        Verify = ""
        WorkCode = ""
        InOutState = ""
        AttTime = ""
        Reserved = ""

        On Error GoTo ErrRtn
        frmMain.OpenFileDialog1.Filter = "1_attlog(*.dat)|*.dat"
        frmMain.OpenFileDialog1.FileName = "1_attlog.dat"
        If frmMain.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'Set up file Stream to get length
            Dim FS As New System.IO.FileStream(frmMain.OpenFileDialog1.FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
            ArrAllData = System.IO.File.ReadAllBytes(frmMain.OpenFileDialog1.FileName)
            ' The stream is only used for the file length, which equals the length of the array
            ' read above.
            IdLen = Convert.ToInt32(FS.Length)
            FS.Close()
            Dim startIdx As Integer = 0
            Dim iLen As Integer
            Dim K As Integer = 0
            ' K stops at IdLen - 2 so K + 1 stays in range; bytes after the last CR LF are
            ' ignored.
            For K = startIdx To IdLen - 2 'Loop for all records in file
                If (ArrAllData(K) = 13) And (ArrAllData(K + 1) = 10) Then
                    'Find the end of 1 record and copy it to a new array
                    iLen = K + 1 + 1 - startIdx
                    ' iLen counts from startIdx up to and including the CR LF, so a record
                    ' spanning bytes 0 to 39 has iLen 40.
                    ReDim ArrOneLogData(iLen - 1)
                    Array.Copy(ArrAllData, startIdx, ArrOneLogData, 0, iLen)
                    TPDat.GetAttLogFromDat(ArrOneLogData, iLen, EnrollNo, AttTime, Verify, InOutState, WorkCode, Reserved)
                    idwEnrollNumber = EnrollNo
                    ' AttTime is read by position: characters 1-4 year, 6-7 month, 9-10 day, 12-13
                    ' hour, 15-16 minute, as in 2024-02-05 08:07:00; the separators are not
                    ' checked.
                    idwYear = Left(AttTime, 4) 'Year
                    idwMonth = Mid(AttTime, 6, 2) 'Month
                    idwDay = Mid(AttTime, 9, 2) 'Day
                    idwHour = Mid(AttTime, 12, 2) 'Hour
                    idwMinute = Mid(AttTime, 15, 2) 'Minute
                    ' The work code comes from the Reserved value; idwVerifyMode is not set, so
                    ' the FPonlyBL check in ProcessData sees the value left by the previous
                    ' reader.
                    idwWorkCode = CInt(Reserved)
                    idwInOutMode = CInt(InOutState)

                    ProcessData()
                    ArrOneLogData = Nothing
                    ' The next record starts right after this one's CR LF.
                    startIdx = startIdx + iLen 'Move index to start of next record
                    iLen = 0
                End If
            Next
            SaveData()
        End If


        Exit Sub
ErrRtn:
        ErrReport("Module", "GetDataFromUSB", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Reads an attendance CSV chosen by the user, skipping the header row, maps each row into the
    ''' idw fields, runs ProcessData, and calls SaveData once the whole file is read.
    ''' </summary>
    Public Sub GetDataFromCSV()

        On Error GoTo ErrRtn
        frmMain.OpenFileDialog1.Filter = "attlogs(*.csv)|*.csv"
        frmMain.OpenFileDialog1.FileName = "attlogs.csv"
        If frmMain.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim currentRow As String()
            Using TheCSV As New Microsoft.VisualBasic.FileIO.TextFieldParser(frmMain.OpenFileDialog1.FileName)
                TheCSV.TextFieldType = FileIO.FieldType.Delimited
                TheCSV.SetDelimiters(",")

                'Loop over rows in csv
                'Omit first row
                TheCSV.ReadFields()
                While Not TheCSV.EndOfData
                    'Get the row of data
                    currentRow = TheCSV.ReadFields()
                    ' Columns used: 1 enrollment number, 3 date and time in the same fixed
                    ' positions as the USB reader, 4 check state, 6 work code. A row with fewer
                    ' than seven fields raises an error into ErrRtn, so SaveData is not reached
                    ' and earlier lines stay only in TextBox1.
                    idwEnrollNumber = currentRow(1)
                    idwYear = Left(currentRow(3), 4) 'Year
                    idwMonth = Mid(currentRow(3), 6, 2) 'Month
                    idwDay = Mid(currentRow(3), 9, 2) 'Day
                    idwHour = Mid(currentRow(3), 12, 2) 'Hour
                    idwMinute = Mid(currentRow(3), 15, 2) 'Minute
                    ' Only Check in gives 0; Check out and any other text give 1.
                    If Trim(currentRow(4)) = "Check in" Then
                        idwInOutMode = 0
                    ElseIf Trim(currentRow(4)) = "Check out" Then
                        idwInOutMode = 1
                    Else
                        idwInOutMode = 1
                    End If

                    ' A blank or non-numeric work code becomes 0, which makes ProcessData write an
                    ' attendance line.
                    If currentRow(6) = "" Then
                        idwWorkCode = 0
                    ElseIf Not (IsNumeric(currentRow(6))) Then
                        idwWorkCode = 0
                    Else
                        idwWorkCode = CInt(currentRow(6))
                    End If
                    ProcessData()

                End While
                TheCSV.Close()
            End Using
            SaveData()
        End If
        Exit Sub
ErrRtn:
        ErrReport("Module", "GetDataFromCSV", Err.Description, Err.Number, vbInformation)

    End Sub

    ''' <summary>
    ''' Uploads a local file to the FTP URI in _UploadPath, which names the target file, in binary
    ''' mode with a 20 second timeout, copying 2048 bytes at a time until Read returns 0.
    ''' </summary>
    Public Sub UploadFile(ByVal _FileName As String, ByVal _UploadPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String)

        Dim _FileInfo As New System.IO.FileInfo(_FileName)
        Dim _FtpWebRequest As System.Net.FtpWebRequest = CType(System.Net.FtpWebRequest.Create(New Uri(_UploadPath)), System.Net.FtpWebRequest)

        _FtpWebRequest.Credentials = New System.Net.NetworkCredential(_FTPUser, _FTPPass)
        _FtpWebRequest.KeepAlive = False
        _FtpWebRequest.Timeout = 20000
        _FtpWebRequest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
        _FtpWebRequest.UseBinary = True
        ' ContentLength is set from the local file size before the upload starts.
        _FtpWebRequest.ContentLength = _FileInfo.Length
        Dim buffLength As Integer = 2048
        Dim buff(buffLength - 1) As Byte
        Dim _FileStream As System.IO.FileStream = _FileInfo.OpenRead()

        Try
            Dim _Stream As System.IO.Stream = _FtpWebRequest.GetRequestStream

            Dim contentLen As Integer = _FileStream.Read(buff, 0, buffLength)

            Do Until contentLen = 0
                _Stream.Write(buff, 0, contentLen)
                contentLen = _FileStream.Read(buff, 0, buffLength)
            Loop

            _Stream.Close()
            _Stream.Dispose()
            _FileStream.Close()
            _FileStream.Dispose()

        Catch ex As Exception
            ' Errors are logged under the name UploadData without a dialog.
            _FileStream.Close()
            ErrReport("Module", "UploadData", Err.Description, Err.Number, vbInformation, True)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the "day month year" text with the invariant culture and returns a two-letter day, so
    ''' "5 2 2024" gives MO. An impossible date such as day 0 makes ParseExact throw a
    ''' FormatException to the caller's handler.
    ''' </summary>
    Private Function DayID(ByVal DateString As String) As String
        Select Case Date.ParseExact(DateString, "d M yyyy", Globalization.CultureInfo.InvariantCulture).DayOfWeek
            Case DayOfWeek.Sunday
                Return "SU"
            Case DayOfWeek.Monday
                Return "MO"
            Case DayOfWeek.Tuesday
                Return "TU"
            Case DayOfWeek.Wednesday
                Return "WE"
            Case DayOfWeek.Thursday
                Return "TH"
            Case DayOfWeek.Friday
                Return "FR"
            Case DayOfWeek.Saturday
                Return "SA"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Looks the code up in SaleCode; callers pass two digits as text, which are converted to Byte
    ''' first.
    ''' </summary>
    Private Function SaleCodeOK(ByVal Code As Byte) As Boolean

        If Array.IndexOf(SaleCode, Code) = -1 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Looks the code up in NonProd; callers pass Integer work codes already limited to 2000 to
    ''' 2050, which fit in a Short.
    ''' </summary>
    Private Function NonProdOK(ByVal Code As Short) As Boolean

        If Array.IndexOf(NonProd, Code) = -1 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Sub WriteIniValue(ByVal PathAndFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)
        WritePrivateProfileString(Section, ParamName, ParamVal, PathAndFileName)
    End Sub

    ''' <summary>
    ''' Fills a 1024-character buffer with spaces, and the API returns how many characters it
    ''' copied, which Left keeps. A missing key or file returns the empty default, and values longer
    ''' than 1023 characters are cut.
    ''' </summary>
    Public Function ReadIniValue(ByVal PathAndFileName As String, ByVal Section As String, ByVal ParamName As String) As String
        Dim RV As String
        Dim L As Long
        Dim Def As String
        Def = ""
        RV = Space(1024)
        L = GetPrivateProfileString(Section, ParamName, Def, RV, Len(RV), PathAndFileName)
        ReadIniValue = Left(RV, CInt(L))
    End Function
#End Region

#Region "Error handling"
    ''' <summary>
    ''' Builds a report of where and what failed, shows it with the given icon unless NoMsg is set,
    ''' then appends it with a timestamp and a separator line to S200ErrorLog.txt in DBPath.
    ''' </summary>
    Public Sub ErrReport(Optional ByVal FrmName As String = "Module", Optional ByVal proc As String = "", Optional ByVal EDesc As String = "", Optional ByVal ErNum As Long = 0, Optional ByVal Alert As Integer = vbOKOnly, Optional ByVal NoMsg As Boolean = False)
        On Error GoTo ErrRtn
        LogFile = My.Computer.FileSystem.OpenTextFileWriter(DBPath & "\S200ErrorLog.txt", True)
        Dim sMsgtxt As String = "The following error has occured:" & vbCrLf
        sMsgtxt = sMsgtxt & "Form:" & vbTab & FrmName & vbCrLf
        sMsgtxt = sMsgtxt & "Process:" & vbTab & proc & vbCrLf
        sMsgtxt = sMsgtxt & "Desc:" & vbTab & EDesc & vbCrLf
        sMsgtxt = sMsgtxt & "Number:" & vbTab & ErNum & vbCrLf
        If NoMsg Then
            sMsgtxt = sMsgtxt & "No user Alert given" & vbCrLf
        Else
            sMsgtxt = sMsgtxt & "User Alert given" & vbCrLf
        End If
        ' The dialog is shown while the log file is already open, and the write happens after the
        ' user closes it.
        If NoMsg = False Then MsgBox(sMsgtxt, Alert, AppName)
        LogFile.WriteLine(Now() & vbCrLf)
        LogFile.WriteLine(sMsgtxt)
        LogFile.WriteLine("------------------------" & vbCrLf)
        LogFile.Close()
        Exit Sub
ErrRtn:
        ' If logging itself fails, only a plain message box with the raw error is shown.
        MsgBox(Err.Description & " " & Err.Number.ToString, MsgBoxStyle.Exclamation, "Unhandled error")
    End Sub

    ''' <summary>
    ''' Same as ErrReport but logs to S200CommErrorLog.txt, with EDesc carrying the clock
    ''' description and ErNum the SDK error code.
    ''' </summary>
    Public Sub CommErrReport(Optional ByVal FrmName As String = "Module", Optional ByVal proc As String = "", Optional ByVal EDesc As String = "", Optional ByVal ErNum As Long = 0, Optional ByVal Alert As Integer = vbOKOnly, Optional ByVal NoMsg As Boolean = False)
        On Error GoTo ErrRtn
        LogFile = My.Computer.FileSystem.OpenTextFileWriter(DBPath & "\S200CommErrorLog.txt", True)
        Dim sMsgtxt As String = "The following error has occured:" & vbCrLf
        sMsgtxt = sMsgtxt & "Form:" & vbTab & FrmName & vbCrLf
        sMsgtxt = sMsgtxt & "Process:" & vbTab & proc & vbCrLf
        sMsgtxt = sMsgtxt & "Clock Desc:" & vbTab & EDesc & ", Error Number:= " & ErNum & vbCrLf
        If NoMsg = False Then MsgBox(sMsgtxt, Alert, AppName)
        LogFile.WriteLine(Now() & vbCrLf)
        LogFile.WriteLine(sMsgtxt)
        LogFile.WriteLine("------------------------" & vbCrLf)
        LogFile.Close()
        Exit Sub
ErrRtn:
        MsgBox(Err.Description & " " & Err.Number.ToString, MsgBoxStyle.Exclamation, "Unhandled error")
    End Sub

    Public Sub LogCommsErrors()
        'Add a clock number to the number of clocks causing errors
        On Error GoTo ErrRtn
        ' The first error goes in column 0. Later errors write column ClocksWithErrors, so a clock
        ' failing twice updates its own column with count 2, and only after ConnectClock moves
        ' ClocksWithErrors on does the next failing clock get column 1.
        If ClockErrorList(0, 0) = "" Then
            ClockErrorList(0, 0) = ClockDesc(CurrentClock)
            ClockErrorList(1, 0) = ClockNumberErrors
            ClockNumberErrors += 1
            ClockErrorsFound = True
        Else
            ' Grows the table to ClocksWithErrors + 1 columns, or keeps its size when that column
            ' already exists.
            ReDim Preserve ClockErrorList(1, ClocksWithErrors)
            ClockErrorList(0, ClocksWithErrors) = ClockDesc(CurrentClock)
            ClockErrorList(1, ClocksWithErrors) = ClockNumberErrors
            ClockNumberErrors += 1
            ClockErrorsFound = True
        End If
        Exit Sub
ErrRtn:
        ErrReport("Module", "LogCommsErrors", Err.Description, Err.Number, vbInformation, True)
    End Sub

    Private Sub MsgCommsErrors()
        Dim MsgTxt As String
        Dim I As Integer
        On Error GoTo ErrRtn
        MsgTxt = "There were communication errors with the following clock(s):" & vbCrLf
        ' Lists every column of the error table; the table is not cleared here, so a later call
        ' shows the same clocks again.
        While I <> ClockErrorList.GetLength(1)
            MsgTxt = MsgTxt & ClockErrorList(0, I) & ": Number of errors: (" & ClockErrorList(1, I) & ")" & vbCrLf
            I += 1
        End While
        MsgTxt += "Please re run the operation for the clocks shown" & vbCrLf
        MsgTxt += "To view details of the errors or see this message again, Click on the Help menu"
        MsgBox(MsgTxt, vbCritical Or vbMsgBoxSetForeground, AppName)
        ' Overwrites CommErrorMsg.txt in DBPath with the same text each time, so it holds only the
        ' latest summary.
        LogFile = My.Computer.FileSystem.OpenTextFileWriter(DBPath & "\CommErrorMsg.txt", False)
        LogFile.WriteLine(MsgTxt)
        LogFile.Close()
        Exit Sub
ErrRtn:
        ErrReport("Module", "MsgCommsErrors", Err.Description, Err.Number, vbInformation, True)

    End Sub
#End Region
End Module
