Imports System.Text

''' <summary>The USB and CSV files of S200Comms, through its USB / CSV menu and file dialogs.</summary>
Public Class UsbTests
    Inherits S200Test

    ''' <summary>
    ''' Latin-1 turns each character from U+0000 to U+00FF into the one byte of the same value, so
    ''' the expected strings below become the exact bytes the file must hold, and slices of the file
    ''' can be read back as text.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding("ISO-8859-1")

    ''' <summary>
    ''' Builds a run of NUL characters that pads the fixed-width fields of the expected records.
    ''' </summary>
    Private Shared Function Zeros(ByVal Count As Integer) As String
        Return New String(Chr(0), Count)
    End Function

    <Fact>
    Public Sub SendsNamesToUSBForColourClocks()
        Database("UPDATE Employees SET Status = 0 WHERE EmpID = 3;")
        Dim UserFile As String = Path.Combine(Folder, "user.dat")
        RunJob(0, Function(F) F.NamesToUSBColourToolStripMenuItem, UserFile)
        ' Each colour record is 3 + 8 + 24 + 4 + 1 + 4 + 4 + 24 = 72 bytes, with the name padded
        ' with spaces to 24 characters and the other fields padded with NULs.
        Assert.Equal(Latin1.GetBytes(
            Chr(1) & Chr(0) & Chr(0) & "1234" & Zeros(4) & "John Smith".PadRight(24) & Chr(1) & Zeros(3) & Chr(1) & "0   " & Zeros(4) & "1" & Zeros(23) &
            Chr(2) & Chr(0) & Chr(0) & Zeros(8) & "Mary Jones".PadRight(24) & Chr(2) & Zeros(3) & Chr(1) & "0   " & Zeros(4) & "2" & Zeros(23) &
            Chr(3) & Chr(0) & Chr(14) & "4321" & Zeros(4) & "Admin".PadRight(24) & Chr(&HE8) & Chr(3) & Zeros(2) & Chr(1) & "0   " & Zeros(4) & "1000" & Zeros(20)), File.ReadAllBytes(UserFile))
        Assert.Equal("Names sent to USB", Shown.Single())
    End Sub

    <Fact>
    Public Sub SendsNamesToUSBForBAndWClocks()
        Database("UPDATE Employees SET Status = 0 WHERE EmpID = 3;")
        File.Delete(Path.Combine(Folder, "s200.ini"))
        Dim UserFile As String = Path.Combine(Folder, "user.dat")
        RunJob(0, Function(F) F.NamesToUSBBandWToolStripMenuItem, UserFile)
        ' Each black-and-white record is 3 + 5 + 8 + 5 + 1 + 2 + 4 = 28 bytes, and names are cut
        ' to eight characters ("John Smith" gives "John Smi"). With s200.ini deleted, the third
        ' record's password is expected to be "1234 " rather than the colour test's "4321".
        Assert.Equal(Latin1.GetBytes(
            Chr(1) & Chr(0) & Chr(0) & "1234 " & "John Smi" & Chr(1) & Zeros(4) & Chr(1) & Zeros(2) & Chr(1) & Zeros(3) &
            Chr(2) & Chr(0) & Chr(0) & Space(5) & "Mary Jon" & Chr(2) & Zeros(4) & Chr(1) & Zeros(2) & Chr(2) & Zeros(3) &
            Chr(3) & Chr(0) & Chr(14) & "1234 " & "Admin   " & Chr(&HE8) & Chr(3) & Zeros(3) & Chr(1) & Zeros(2) & Chr(&HE8) & Chr(3) & Zeros(2)), File.ReadAllBytes(UserFile))
    End Sub

    <Fact>
    Public Sub CutsLongPasswordsToTheirFields()
        Database("UPDATE Employees SET Status = 0 WHERE EmpID > 1; UPDATE Employees SET Pin = 123456789;")
        File.WriteAllText(Path.Combine(Folder, "s200.ini"), "[settings]" & vbCrLf & "admin=987654321" & vbCrLf)
        Dim UserFile As String = Path.Combine(Folder, "user.dat")
        RunJob(0, Function(F) F.NamesToUSBBandWToolStripMenuItem, UserFile)
        Dim Data As Byte() = File.ReadAllBytes(UserFile)
        ' The password field starts at byte 3 of a 28-byte record, so offsets 3 and 31 are the
        ' first and second records. The nine-digit pin and the admin value from s200.ini are both
        ' cut to five characters.
        Assert.Equal({"12345", "98765"}, {Latin1.GetString(Data, 3, 5), Latin1.GetString(Data, 31, 5)})
        Dim ColourFile As String = Path.Combine(Folder, "colour.dat")
        RunJob(0, Function(F) F.NamesToUSBColourToolStripMenuItem, ColourFile)
        Data = File.ReadAllBytes(ColourFile)
        ' Colour records are 72 bytes long, so offset 75 is the second record's password, and here
        ' both values are cut to eight characters.
        Assert.Equal({"12345678", "98765432"}, {Latin1.GetString(Data, 3, 8), Latin1.GetString(Data, 75, 8)})
    End Sub

    <Fact>
    Public Sub GetsClockingsFromAUSBFile()
        Database()
        Dim LogFile As String = Path.Combine(Folder, "1_attlog.dat")
        ' The third line has only four tab-separated fields, and the expected output ends after
        ' two records, so that line gives no clocking.
        File.WriteAllText(LogFile, "     1" & vbTab & "2024-01-05 08:01:00" & vbTab & "1" & vbTab & "0" & vbTab & "1" & vbTab & "0" & vbCrLf &
                                   "     2" & vbTab & "2024-01-05 17:30:00" & vbTab & "1" & vbTab & "1" & vbTab & "1" & vbTab & "123456" & vbCrLf &
                                   "     3" & vbTab & "2024-01-05 09:00:00" & vbTab & "1" & vbTab & "0")
        RunJob(2, Function(F) F.ClockingsFromUSBToolStripMenuItem, LogFile)
        ' The time 2024-01-05 08:01 becomes 050124 0801. The line with work code 123456 is
        ' expected as ID 00001002, with 00001234 and 00000056 and no in/out letter. The line
        ' without a work code keeps ID 00000001 and the letter I.
        Assert.Contains(vbLf & " 00000001 FR 050124  0801 I 2" & vbCrLf & " 00001002 FR 050124  1730  00001234  00000056 2" & vbCrLf & vbLf, Import())
    End Sub

    <Fact>
    Public Sub GetsClockingsFromACSVFile()
        Database()
        Dim CsvFile As String = Path.Combine(Folder, "attlogs.csv")
        File.WriteAllLines(CsvFile, {"No,ID,Name,Time,State,Device,Work Code", "1,1,John Smith,2024-01-05 08:01,Check in,1,",
                                     "2,2,Mary Jones,2024-01-05 17:30,Check out,1,abc", "3,3,Peter Brown,2024-01-05 12:00,Check in,1,123456"})
        RunJob(2, Function(F) F.ClockingsFromCSVToolStripMenuItem, CsvFile)
        Assert.Contains(vbLf & " 00000001 FR 050124  0801 I 2" & vbCrLf & " 00000002 FR 050124  1730 O 2" & vbCrLf &
                        " 00001003 FR 050124  1200  00001234  00000056 2" & vbCrLf & vbLf, Import())
    End Sub
End Class
