Imports S200_Comms

Public Class S200Tests
    Inherits S200Test

    <Fact>
    Public Sub StartsWithTheClockList()
        Database()
        Dim Items As String() = Nothing
        ' Index 0 is always "All Clocks"; the rest are the descriptions of the sample Network
        ' rows, in the order that ForEachClock maps to clocks 0 and 1.
        Run(Sub() Items = Start().ComboBox1.Items.Cast(Of String).ToArray())
        Assert.Equal({"All Clocks", "Front door", "Workshop"}, Items)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub AMissingDatabaseClosesTheForm()
        ' Database() is not called, so no database file exists and opening it fails;
        ' ConnectDatabase shows one message and disposes the form before the load finishes.
        Dim Closed As Boolean
        Run(Sub() Closed = Start().IsDisposed)
        Assert.True(Closed)
        Assert.StartsWith("Connection to Database failed, Please Restart the application", Shown.Single())
    End Sub

    <Fact>
    Public Sub GetsClockingsFromABAndWAndAColourClock()
        Database()
        ' Port 4370 is a B&W clock and 4371 a colour clock; both are polled through "All Clocks".
        Clock(4370, "colour: no", "log: 1|1|0|2024-01-05 08:01:00|0", "log: 2|1|1|2024-01-05 17:30:00|123456")
        Clock(4371, "colour: yes", "log: 3|1|0|2024-01-08 07:59:00|0")
        RunJob(0, Function(F) F.btnGetClockings)
        ' Enrol 1 on Friday 05/01/24 at 08:01, in (I), clock 1; enrol 2 with work code 123456
        ' becomes 1002, with 123456 split into 1234 and 56.
        Assert.Contains(" 00000001 FR 050124  0801 I 1" & vbCrLf & " 00001002 FR 050124  1730  00001234  00000056 1" & vbCrLf, Import())
        Assert.Contains(" 00000003 MO 080124  0759 I 2" & vbCrLf, Import())
        ' After a good poll the logs are cleared and no "disabled" line is left, so the clock was
        ' enabled again.
        Assert.Equal({"colour: no"}, File.ReadAllLines(ClockFile(4370)))
        Assert.Equal({"colour: yes"}, File.ReadAllLines(ClockFile(4371)))
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub SendsNamesToABAndWAndAColourClock()
        Database()
        Clock(4370, "colour: no")
        Clock(4371, "colour: yes")
        RunJob(0, Function(F) F.btnSendNames)
        ' Only the B&W clock gets the full name in the sixth field; user 1000 is the admin, with
        ' privilege 3 and the admin password 4321 from s200.ini.
        Assert.Equal({"colour: no", "user: 1|1|John Smith|1234|0|John Smith", "user: 2|2|Mary Jones||0|Mary Jones",
                      "user: 3|3|Peter Brown|5678|0|Peter Brown", "user: 1000|1000|Admin|4321|3|"}, File.ReadAllLines(ClockFile(4370)))
        Assert.Equal({"colour: yes", "user: 1|1|John Smith|1234|0|", "user: 2|2|Mary Jones||0|",
                      "user: 3|3|Peter Brown|5678|0|", "user: 1000|1000|Admin|4321|3|"}, File.ReadAllLines(ClockFile(4371)))
        ' With s200.ini gone the admin password falls back to 1234; index 2 sends to the colour
        ' clock alone, and Store replaces the existing user 1000 line in place.
        File.Delete(Path.Combine(Folder, "s200.ini"))
        RunJob(2, Function(F) F.btnSendNames)
        Assert.Equal("user: 1000|1000|Admin|1234|3|", File.ReadAllLines(ClockFile(4371)).Last())
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub SendsNamesWhenOneEmployeeIsActive()
        ' Only EmpID 1 stays active, so only that employee and the admin are sent.
        Database("UPDATE Employees SET Status = 0 WHERE EmpID > 1;")
        Clock(4371, "colour: yes")
        RunJob(2, Function(F) F.btnSendNames)
        Assert.Equal({"colour: yes", "user: 1|1|John Smith|1234|0|", "user: 1000|1000|Admin|4321|3|"}, File.ReadAllLines(ClockFile(4371)))
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub EnablesTheClockAgainWhenAJobFails()
        Database("UPDATE Employees SET Status = 0;")
        ' The enrol number is beyond the range of an Integer, so GetDataClock reports an error;
        ' the record must stay on the clock.
        Clock(4371, "colour: yes", "log: 3000000000|1|0|2024-01-08 07:59:00|0")
        RunJob(2, Function(F) F.btnGetClockings)
        Assert.Contains("Process:" & vbTab & "GetDataClock", Shown.Single())
        ' With every employee inactive, SendNames fails after its first message.
        RunJob(2, Function(F) F.btnSendNames)
        Assert.Equal("Error getting Employee Numbers/Names", Shown(0))
        Assert.Contains("Process:" & vbTab & "SendNames", Shown(1))
        ' Neither failed job left a "disabled" line, and the unread log was not cleared.
        Assert.Equal({"colour: yes", "log: 3000000000|1|0|2024-01-08 07:59:00|0"}, File.ReadAllLines(ClockFile(4371)))
    End Sub

    <Fact>
    Public Sub ReportsAnUnreachableClock()
        Database()
        Dim Summary As String = "There were communication errors with the following clock(s):" & vbCrLf &
            "Front door: Number of errors: (1)" & vbCrLf & "Workshop: Number of errors: (1)" & vbCrLf &
            "Please re run the operation for the clocks shown" & vbCrLf &
            "To view details of the errors or see this message again, Click on the Help menu"
        ' No clock files exist, so both connections fail with error -1; the summary is shown once,
        ' after the last clock, and the Help items show it again from CommErrorMsg.txt with the
        ' details log after it.
        Run(Sub()
                Dim F As frmMain = Start()
                F.btnGetClockings.PerformClick()
                F.ErrorSummaryToolStripMenuItem.PerformClick()
                F.ErrorDetailsToolStripMenuItem.PerformClick()
            End Sub)
        Assert.Equal(Summary, Shown(0))
        Assert.Equal(Summary, Shown(1).TrimEnd())
        Assert.Contains("Clock Desc:" & vbTab & "Workshop, Error Number:= -1", Shown(2))
    End Sub

    <Fact>
    Public Sub TurnsClockingsIntoImportLines()
        Database()
        ' Enrol 5 on Saturday with in/out 1 gives O; enrol 1234 is rejected as over 999; the
        ' enrol-7 records try several work codes.
        Clock(4370, "log: 5|1|1|2024-01-13 16:05:00|0", "log: 1234|1|0|2024-01-05 08:00:00|0", "log: 7|1|0|2024-01-05 08:00:00|123499",
              "log: 7|1|0|2024-01-05 08:00:00|2100", "log: 7|1|0|2024-01-05 08:00:00|2001", "log: 7|1|0|2024-01-05 08:00:00|2002",
              "log: 7|1|0|2024-01-05 08:00:00|1500", "log: 7|1|0|2024-01-05 08:00:00|12345", "log: 7|1|0|2024-01-05 08:00:00|2100567")
        RunJob(1, Function(F) F.btnGetClockings)
        ' A work code that is refused still gives a job line, followed by an error line quoting
        ' the code as read, e.g. 123499 gives job 1234 with 00000010 and then the error.
        Assert.Contains(String.Join(vbCrLf, {
            " 00000005 SA 130124  1605 O 1",
            "ERROR 1234 FR 050124  0800 I 1 Employee number > 999",
            " 00001007 FR 050124  0800  00001234  00000010 1",
            " ERROR: Above clocking had invalid Job / Sale Code (123499)",
            " 00001007 FR 050124  0800  00002100  00000010 1",
            " 00001007 FR 050124  0800  00002001  00000005 1",
            " 00001007 FR 050124  0800  00002042  00000005 1",
            " ERROR: Above clocking had invalid Job / Sale Code (2002)",
            " 00001007 FR 050124  0800  00002042  00000005 1",
            " ERROR: Above clocking had invalid Job / Sale Code (1500)",
            " 00001007 FR 050124  0800  00002042  00000005 1",
            " ERROR: Above clocking had invalid Job / Sale Code (12345)",
            " 00001007 FR 050124  0800  00002100  00000010 1",
            " ERROR: Above clocking had invalid Job / Sale Code (2100567)", ""}), Import())
    End Sub

    <Fact>
    Public Sub WorksOutTheDayCodeInAMonthFirstCulture()
        Database()
        Clock(4370, "log: 5|1|1|2024-01-13 16:05:00|0", "log: 6|1|0|2024-01-05 08:00:00|0")
        Run(Sub()
                ' In en-US the day comes second when a date is written, yet the line must still
                ' read 050124 FR, not a date with day and month swapped.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                Dim F As frmMain = Start()
                F.ComboBox1.SelectedIndex = 1
                F.btnGetClockings.PerformClick()
            End Sub)
        Assert.Contains(" 00000005 SA 130124  1605 O 1" & vbCrLf & " 00000006 FR 050124  0800 I 1" & vbCrLf, Import())
    End Sub

    <Fact>
    Public Sub MarksClockingsOfJobOnlyClearOnlyAndFingerprintOnlyClocks()
        ' Clock 1 takes jobs only, clock 2 only clears, and a third clock "Gate" on port 4372 is
        ' fingerprint-only; each clock gets the same two records.
        Database("UPDATE Network SET JobsOnly = 1 WHERE ID = 1; UPDATE Network SET ClearOnly = 1 WHERE ID = 2;" &
                 "INSERT INTO Network (ID, IPAddress, PortNumber, FPOnly, Description) VALUES (3, '127.0.0.1', 4372, 1, 'Gate');")
        For Port As Integer = 4370 To 4372
            Clock(Port, "log: 8|15|0|2024-01-05 08:00:00|0", "log: 8|15|0|2024-01-05 09:00:00|2100")
        Next
        RunJob(0, Function(F) F.btnGetClockings)
        ' On the jobs-only clock the attendance record is marked with ">" and an error line, while
        ' the job record passes.
        Assert.Contains(String.Join(vbCrLf, {
            "> 00000008 FR 050124  0800 I 1", "ERROR above is an attendance clocking (Only Job Clockings accepted)",
            " 00001008 FR 050124  0900  00002100  00000010 1"}), Import())
        ' On the clear-only clock both records are marked, and the count of downloaded clockings
        ' still follows.
        Assert.Contains(String.Join(vbCrLf, {
            "> 00000008 FR 050124  0800 I 2", "ERROR Above clocking not processed (Clear Data Only)",
            "> 00001008 FR 050124  0900  00002100  00000010 2", "ERROR Above clocking not processed (Clear Data Only)",
            " Downloaded 2 Clocking(s)"}), Import())
        ' On the fingerprint-only clock only the attendance record is marked.
        Assert.Contains(String.Join(vbCrLf, {
            "> 00000008 FR 050124  0800 I 3", "ERROR Above clocking not made by Finger Print",
            " 00001008 FR 050124  0900  00002100  00000010 3", ""}), Import())
    End Sub

    <Fact>
    Public Sub TheTAAVersionUsesItsOwnDatabaseAndTakesEveryClockingAsAttendance()
        ' The TimePro key points at an empty folder, so the program must read the ClockRite key
        ' and its DBClockrite.mdb.
        Microsoft.Win32.Registry.SetValue(SetupKey, "DBPath", NewFolder())
        Microsoft.Win32.Registry.SetValue(SetupKey.Replace("TimePro", "ClockRite"), "DBPath", Folder)
        Database(Name:="DBClockrite.mdb")
        ' Work code 1234 is ignored: the line keeps enrol 8 and shows O, with no job fields.
        Clock(4370, "log: 8|1|1|2024-01-05 09:00:00|1234")
        IsTaaVer = True
        RunJob(1, Function(F) F.btnGetClockings)
        Assert.Contains(" 00000008 FR 050124  0900 O 1" & vbCrLf, Import())
    End Sub

    <Fact>
    Public Sub KeepsTheRecordsOnTheClockWhenNotAllWereReadOrSaved()
        ' ClockPath names a folder that does not exist, so saving fails, and the "log: broken"
        ' record of clock 4370 cannot be read.
        Database("UPDATE System SET ClockPath = '" & Path.Combine(Folder, "missing") & "';")
        Clock(4370, "log: 1|1|0|2024-01-05 08:01:00|0", "log: broken")
        Clock(4371, "log: 3|1|0|2024-01-08 07:59:00|0")
        RunJob(0, Function(F) F.btnGetClockings)
        ' Neither clock was cleared: 4370 still holds both lines and 4371 its one record.
        Assert.Equal(2, File.ReadAllLines(ClockFile(4370)).Length)
        Assert.Single(File.ReadAllLines(ClockFile(4371)))
        Assert.Equal("Not all records were downloaded, Please repeat operation", Shown(0))
        Assert.Contains("Process:" & vbTab & "SaveData", Shown(1))
    End Sub

    <Fact>
    Public Sub ACombinedRunLeavesOutTheFirstTPClocks()
        ' With COMBINED and TPClocks = 1 the first clock is polled elsewhere, so it is left out of
        ' the list.
        Database("UPDATE System SET TPClocks = 1;")
        Combined = True
        Dim Items As String() = Nothing
        Run(Sub() Items = Start().ComboBox1.Items.Cast(Of String).ToArray())
        Assert.Equal({"All Clocks", "Workshop"}, Items)
    End Sub
End Class
