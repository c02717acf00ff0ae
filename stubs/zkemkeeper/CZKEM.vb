' Stand-in for the fingerprint clock and its maker's SDK, a Windows COM library that can't be had here.
' Each clock is a plain-text file "<ip>_<port>.txt" in the folder named by the CLOCK_DIR environment
' variable (the current folder when it is not set). Nothing goes over the network. The file holds:
'   name=value        a clock option (GetSysOption, SetSysOption)
'   colour: yes|no    whether it is a colour (TFT) clock
'   disabled          while EnableDevice has disabled the clock (it takes no clockings from staff)
'   user: enrol number|card number|name|password|privilege|full name
'   log: enrol number|verify mode|in/out mode|yyyy-MM-dd HH:mm:ss|work code
Namespace zkemkeeper
    Public Class CZKEM
        Private ClockFile As String
        Private Lines As List(Of String)
        Private LastError As Integer
        Private CardNumber As String = ""
        Private LogRecords As New Queue(Of String())

        Public Function Connect_Net(ByVal IPAdd As String, ByVal Port As Integer) As Boolean
            Dim FolderName As String = Environment.GetEnvironmentVariable("CLOCK_DIR")
            If String.IsNullOrEmpty(FolderName) Then FolderName = Directory.GetCurrentDirectory()
            ClockFile = Path.Combine(FolderName, IPAdd & "_" & Port & ".txt")
            If Not File.Exists(ClockFile) Then
                ClockFile = Nothing
                Return Failed(-1)
            End If
            Lines = New List(Of String)(File.ReadAllLines(ClockFile))
            Return True
        End Function

        Public Sub Disconnect()
            ClockFile = Nothing
        End Sub

        Public Function GetLastError(ByRef dwErrorCode As Integer) As Boolean
            dwErrorCode = LastError
            Return True
        End Function

        Public Function GetSDKVersion(ByRef strVersion As String) As Boolean
            strVersion = GetType(CZKEM).Assembly.GetName().Version.ToString()
            Return True
        End Function

        Public Function RegEvent(ByVal dwMachineNumber As Integer, ByVal EventMask As Integer) As Boolean
            Return Connected()
        End Function

        Public Function EnableDevice(ByVal dwMachineNumber As Integer, ByVal bFlag As Boolean) As Boolean
            If Not Connected() Then Return False
            Lines.Remove("disabled")
            If Not bFlag Then Lines.Add("disabled")
            File.WriteAllLines(ClockFile, Lines)
            Return True
        End Function

        Public Function RefreshData(ByVal dwMachineNumber As Integer) As Boolean
            Return Connected()
        End Function

        Public Function IsTFTMachine(ByVal dwMachineNumber As Integer) As Boolean
            Return Connected() AndAlso Lines.Contains("colour: yes")
        End Function

        ''' <summary>Ends the connection: the clock goes down to restart.</summary>
        Public Function RestartDevice(ByVal dwMachineNumber As Integer) As Boolean
            If Connected() Then
                ClockFile = Nothing
                LastError = -2
            End If
            Return False
        End Function

        Public Function GetSysOption(ByVal dwMachineNumber As Integer, ByVal Option_ As String, ByRef Value As String) As Boolean
            If Not Connected() Then Return False
            Dim I As Integer = Lines.FindIndex(Function(L) L.StartsWith(Option_ & "="))
            If I < 0 Then Return Failed(-4)
            Value = Lines(I).Substring(Option_.Length + 1)
            Return True
        End Function

        Public Function SetSysOption(ByVal dwMachineNumber As Integer, ByVal Option_ As String, ByVal Value As String) As Boolean
            Return Connected() AndAlso Store(Option_ & "=", Option_ & "=" & Value)
        End Function

        ''' <summary>Only status 6, the number of attendance records, is kept.</summary>
        Public Function GetDeviceStatus(ByVal dwMachineNumber As Integer, ByVal dwStatus As Integer, ByRef dwValue As Integer) As Boolean
            If Not Connected() Then Return False
            If dwStatus <> 6 Then Return Failed(-4)
            dwValue = Lines.FindAll(Function(L) L.StartsWith("log: ")).Count
            Return True
        End Function

        Public Function ReadGeneralLogData(ByVal dwMachineNumber As Integer) As Boolean
            If Not Connected() Then Return False
            LogRecords.Clear()
            For Each L As String In Lines.FindAll(Function(R) R.StartsWith("log: "))
                LogRecords.Enqueue(L.Substring(5).Split("|"c))
            Next
            Return True
        End Function

        ''' <summary>The next record, for a B&amp;W clock; False after the last or at a record that can't be read.</summary>
        Public Function GetGeneralExtLogData(ByVal dwMachineNumber As Integer, ByRef dwEnrollNumber As Integer, ByRef dwVerifyMode As Integer, ByRef dwInOutMode As Integer, ByRef dwYear As Integer, ByRef dwMonth As Integer, ByRef dwDay As Integer, ByRef dwHour As Integer, ByRef dwMinute As Integer, ByRef dwSecond As Integer, ByRef dwWorkCode As Integer, ByRef dwReserved As Integer) As Boolean
            Dim EnrollNumber As String = ""
            If Not SSR_GetGeneralLogData(dwMachineNumber, EnrollNumber, dwVerifyMode, dwInOutMode, dwYear, dwMonth, dwDay, dwHour, dwMinute, dwSecond, dwWorkCode) Then Return False
            dwEnrollNumber = CInt(EnrollNumber)
            dwReserved = 0
            Return True
        End Function

        ''' <summary>The next record, for a colour clock, with the enrol number as text.</summary>
        Public Function SSR_GetGeneralLogData(ByVal dwMachineNumber As Integer, ByRef dwEnrollNumber As String, ByRef dwVerifyMode As Integer, ByRef dwInOutMode As Integer, ByRef dwYear As Integer, ByRef dwMonth As Integer, ByRef dwDay As Integer, ByRef dwHour As Integer, ByRef dwMinute As Integer, ByRef dwSecond As Integer, ByRef dwWorkCode As Integer) As Boolean
            If Not Connected() Then Return False
            If LogRecords.Count = 0 Then Return Failed(0)
            Dim F() As String = LogRecords.Dequeue()
            Dim AttTime As Date
            If F.Length < 5 OrElse Not Date.TryParseExact(F(3).Trim, "yyyy-MM-dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, AttTime) Then Return Failed(-5)
            dwEnrollNumber = F(0).Trim
            dwVerifyMode = CInt(F(1))
            dwInOutMode = CInt(F(2))
            dwYear = AttTime.Year
            dwMonth = AttTime.Month
            dwDay = AttTime.Day
            dwHour = AttTime.Hour
            dwMinute = AttTime.Minute
            dwSecond = AttTime.Second
            dwWorkCode = CInt(F(4))
            Return True
        End Function

        Public Function ClearGLog(ByVal dwMachineNumber As Integer) As Boolean
            If Not Connected() Then Return False
            Lines.RemoveAll(Function(L) L.StartsWith("log: "))
            File.WriteAllLines(ClockFile, Lines)
            Return True
        End Function

        ''' <summary>Kept for the next SetUserInfo or SSR_SetUserInfo.</summary>
        Public Function SetStrCardNumber(ByVal ACardNumber As String) As Boolean
            CardNumber = ACardNumber
            Return True
        End Function

        ''' <summary>A B&amp;W clock takes enrol numbers of up to four digits.</summary>
        Public Function SetUserInfo(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As Integer, ByVal Name As String, ByVal Password As String, ByVal Privilege As Integer, ByVal Enabled As Boolean) As Boolean
            If dwEnrollNumber > 9999 Then Return Failed(-5)
            Return SSR_SetUserInfo(dwMachineNumber, dwEnrollNumber.ToString, Name, Password, Privilege, Enabled)
        End Function

        Public Function SSR_SetUserInfo(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As String, ByVal Name As String, ByVal Password As String, ByVal Privilege As Integer, ByVal Enabled As Boolean) As Boolean
            Return Connected() AndAlso Store("user: " & dwEnrollNumber & "|", "user: " & Join({dwEnrollNumber, CardNumber, Name, Password, Privilege.ToString, ""}, "|"))
        End Function

        Public Function SetUserExtName(ByVal dwMachineNumber As Integer, ByVal dwEnrollNumber As Integer, ByVal Name As String) As Boolean
            If Not Connected() Then Return False
            Dim I As Integer = Lines.FindIndex(Function(L) L.StartsWith("user: " & dwEnrollNumber & "|"))
            If I < 0 Then Return Failed(-5)
            Dim F() As String = Lines(I).Split("|"c)
            F(5) = Name
            Return Store(F(0) & "|", Join(F, "|"))
        End Function

        Private Function Connected() As Boolean
            If ClockFile IsNot Nothing Then Return True
            Return Failed(-1)
        End Function

        Private Function Failed(ByVal ErrorCode As Integer) As Boolean
            LastError = ErrorCode
            Return False
        End Function

        ''' <summary>Replaces the line that starts with Key, or adds it, and writes the file.</summary>
        Private Function Store(ByVal Key As String, ByVal Line As String) As Boolean
            Dim I As Integer = Lines.FindIndex(Function(L) L.StartsWith(Key))
            If I < 0 Then Lines.Add(Line) Else Lines(I) = Line
            File.WriteAllLines(ClockFile, Lines)
            Return True
        End Function
    End Class
End Namespace
