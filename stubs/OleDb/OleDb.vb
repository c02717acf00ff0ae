' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not have. It hands the SQL,
' as written, to SQLite through Mono.Data.Sqlite, on the file that the connection string's Data Source
' names; like Jet, it fails when that file does not exist. The rest of the connection string is not used.
Namespace OleDb
    Public Class OleDbConnection
        Friend Database As SqliteConnection
        Public Property ConnectionString As String

        Public Sub Open()
            Dim Source As String = ConnectionString.Split(";"c).First(Function(P) P.StartsWith("Data Source=")).Substring(12)
            Database = New SqliteConnection("Data Source=" & Source.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
            Database.Open()
        End Sub

        Public Sub Close()
            If Database IsNot Nothing Then Database.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property CommandType As System.Data.CommandType

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(New SqliteCommand(CommandText, Connection.Database).ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal Reader As SqliteDataReader)
            Me.Reader = Reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return Reader(Name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class
End Namespace
