Imports Mono.Data.Sqlite
Imports S200_Comms

''' <summary>
''' S200Comms as the program starts it, on a database made from stubs/db (ClockPath pointed at the
''' test's folder), an s200.ini and clock files that each test makes in a new folder. The folder is
''' DBPath, ClockPath and the clocks' folder at once.
''' </summary>
Public MustInherit Class S200Test
    Protected Const SetupKey As String = "HKEY_CURRENT_USER\Software\VB and VBA Program Settings\TimePro\setup"
    Protected ReadOnly Folder As String = NewFolder()

    Protected Sub New()
        Environment.SetEnvironmentVariable("CLOCK_DIR", Folder)
        Microsoft.Win32.Registry.SetValue(SetupKey, "DBPath", Folder)
        File.WriteAllText(Path.Combine(Folder, "s200.ini"), "[settings]" & vbCrLf & "admin=4321" & vbCrLf)
        ' The module's state lives as long as the process, as one run of the program.
        ClockNum = 0
        IsTaaVer = False
        Combined = False
        FireCall = False
        sTexttoSave = ""
    End Sub

    ''' <summary>Makes the database from the sample data, then runs the test's own SQL.</summary>
    Protected Sub Database(Optional ByVal Sql As String = "", Optional ByVal Name As String = "Tpro2000.mdb")
        Using Connection As New SqliteConnection("Data Source=" & Path.Combine(Folder, Name))
            Connection.Open()
            Using Command As SqliteCommand = Connection.CreateCommand()
                Command.CommandText = File.ReadAllText("schema.sql") & File.ReadAllText("sample.sql") &
                    "UPDATE System SET ClockPath = '" & Folder & "';" & Sql
                Command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Writes the clock that answers at 127.0.0.1 on that port.</summary>
    Protected Sub Clock(ByVal Port As Integer, ByVal ParamArray Lines() As String)
        File.WriteAllLines(ClockFile(Port), Lines)
    End Sub

    Protected Function ClockFile(ByVal Port As Integer) As String
        Return Path.Combine(Folder, "127.0.0.1_" & Port & ".txt")
    End Function

    Protected Shared Function Start() As frmMain
        Dim F As frmMain = S200_Comms.My.Forms.frmMain
        F.Show()
        Return F
    End Function

    ''' <summary>Starts the program, selects a clock in the list and clicks a job's button.</summary>
    Protected Shared Sub RunJob(ByVal ClockIndex As Integer, ByVal Job As Func(Of frmMain, Object), ByVal ParamArray Answers() As String)
        Run(Sub()
                Dim F As frmMain = Start()
                F.ComboBox1.SelectedIndex = ClockIndex
                Job(F).PerformClick()
            End Sub, Answers)
    End Sub

    Protected Function Import() As String
        Return File.ReadAllText(Path.Combine(Folder, "Timepro.csv"))
    End Function
End Class
