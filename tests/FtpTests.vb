Imports S200_Comms

''' <summary>The FTP copy of the clockings, uploaded to an FTP server (pyftpdlib) that the test starts on this machine.</summary>
Public Class FtpTests
    Inherits S200Test

    ''' <summary>
    ''' Root folder of the FTP server, kept apart from Folder so the uploaded copy can be compared
    ''' with the file the program wrote locally.
    ''' </summary>
    Private ReadOnly Server As String = NewFolder()

    ''' <summary>Polls the B&amp;W clock with the FTP settings in s200.ini, while the server runs.</summary>
    Private Sub GetClockingsWithFTP()
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' pyftpdlib can take that port.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
        Dim FTPServer As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -w -u clocks -P secret -d " & Server) With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            ' These lines come after the "[settings]" header that the base constructor wrote, so
            ' frmMain_Load reads them; the trailing "/" of ServerFTPFolder is trimmed before the
            ' file name is added.
            File.AppendAllText(Path.Combine(Folder, "s200.ini"), "SaveFTPFile=1" & vbCrLf & "ServerFTPFolder=ftp://127.0.0.1:" & Port & "/" & vbCrLf &
                               "FTPFileName=clockings.txt" & vbCrLf & "ClockOffset=100" & vbCrLf & "FTPUser=clocks" & vbCrLf & "FTPPassword=secret" & vbCrLf)
            ' btnGetClockings uploads ClockPath\ftp\clockings.txt only if that file exists, so the
            ' folder must be there first.
            Directory.CreateDirectory(Path.Combine(Folder, "ftp"))
            Database()
            Clock(4370, "log: 1|1|0|2024-01-05 08:01:00|0", "log: 2|1|1|2024-01-05 17:30:00|123456")
            ' The server starts listening some time after Process.Start returns, so this waits up
            ' to 100 tries of 100 ms until a connection is accepted.
            For Attempt As Integer = 1 To 100
                Try
                    Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            RunJob(1, Function(F) F.btnGetClockings)
        Finally
            ' Killed in Finally so the server never outlives a failed test.
            FTPServer.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub UploadsTheFTPFileOfTheClockings()
        GetClockingsWithFTP()
        Dim Records As String() = File.ReadAllLines(Path.Combine(Folder, "ftp", "clockings.txt"))
        Assert.Equal(2, Records.Length)
        ' Fields of enrol 1: day 5, month 1, year 2024, 08:01:00, in/out 0, verify 1, work code 0,
        ' then the download time, and 101 with ClockOffset=100.
        Assert.Matches("^1,5,1,2024,8,1,0,0,1,0,\d\d/\d\d/\d{4} \d\d:\d\d:\d\d,101,$", Records(0))
        ' Enrol 2 with work code 123456 is written as 1002, the same number the import file uses
        ' for a job clocking.
        Assert.Matches("^1002,5,1,2024,17,30,0,1,1,123456,.*,101,$", Records(1))
        Assert.Equal(File.ReadAllText(Path.Combine(Folder, "ftp", "clockings.txt")), File.ReadAllText(Path.Combine(Server, "clockings.txt")))
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub FireCallWritesNoFTPFileAndUploadsNothing()
        ' Set directly on the module's state, after the base constructor has reset it.
        FireCall = True
        GetClockingsWithFTP()
        ' With FIRECALL the import file is still written, but neither a local FTP file nor an
        ' uploaded copy appears.
        Assert.Contains(" 00000001 FR 050124  0801 I 1", Import())
        Assert.Empty(Directory.GetFiles(Path.Combine(Folder, "ftp")))
        Assert.Empty(Directory.GetFiles(Server))
    End Sub
End Class
