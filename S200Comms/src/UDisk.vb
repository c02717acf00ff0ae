Namespace Structs
    ''' <summary>
    ''' Makes and reads the files that a clock takes from and gives to a USB stick: user records for
    ''' user.dat, and the attendance records of the clock's attlog file.
    ''' </summary>
    Public Class UDisk

        ''' <summary>
        ''' One 72-byte user record for a colour clock: record number (2 bytes), privilege (1),
        ''' password (8), name (24), card number (4), group (1), time zones (8) and user ID (24).
        ''' Numbers are little-endian; text is cut or zero-padded to its field.
        ''' </summary>
        Public Sub SetSSRUserInfoToDat(ByRef UserData() As Byte, ByVal RecordNumber As Integer, ByVal Privilege As Integer, ByVal Password As String, ByVal Name As String, ByVal CardNumber As Integer, ByVal Group As Integer, ByVal TimeZones As String, ByVal UserID As String)
            ReDim UserData(71)
            PutNumber(UserData, 0, 2, RecordNumber)
            UserData(2) = CByte(Privilege)
            PutText(UserData, 3, 8, Password)
            PutText(UserData, 11, 24, Name)
            PutNumber(UserData, 35, 4, CardNumber)
            UserData(39) = CByte(Group)
            PutText(UserData, 40, 8, TimeZones)
            PutText(UserData, 48, 24, UserID)
        End Sub

        ''' <summary>
        ''' One 28-byte user record for a B&amp;W clock: record number (2 bytes), privilege (1),
        ''' password (5), name (8), card number (5, the number in the first 4), group (1), time zones
        ''' (2) and user ID (4).
        ''' </summary>
        Public Sub SetUserInfoToDat(ByRef UserData() As Byte, ByVal RecordNumber As Integer, ByVal Privilege As Integer, ByVal Password As String, ByVal Name As String, ByVal CardNumber As Integer, ByVal Group As Integer, ByVal TimeZones As Integer, ByVal UserID As Integer)
            ReDim UserData(27)
            PutNumber(UserData, 0, 2, RecordNumber)
            UserData(2) = CByte(Privilege)
            PutText(UserData, 3, 5, Password)
            PutText(UserData, 8, 8, Name)
            PutNumber(UserData, 16, 4, CardNumber)
            UserData(21) = CByte(Group)
            PutNumber(UserData, 22, 2, TimeZones)
            PutNumber(UserData, 24, 4, UserID)
        End Sub

        ''' <summary>
        ''' Reads one line of the attlog file, tab-separated fields ending in CR LF, into the fields in
        ''' their order, trimmed; a field the line lacks is left empty.
        ''' </summary>
        Public Sub GetAttLogFromDat(ByVal LogData() As Byte, ByVal DataLength As Integer, ByRef EnrollNo As String, ByRef AttTime As String, ByRef Verify As String, ByRef InOutState As String, ByRef WorkCode As String, ByRef Reserved As String)
            Dim Fields As New List(Of String)(System.Text.Encoding.ASCII.GetString(LogData, 0, DataLength).Split(vbTab))
            Do While Fields.Count < 6
                Fields.Add("")
            Loop
            EnrollNo = Trim(Fields(0))
            AttTime = Trim(Fields(1))
            Verify = Trim(Fields(2))
            InOutState = Trim(Fields(3))
            WorkCode = Trim(Fields(4))
            Reserved = Trim(Fields(5))
        End Sub

        Private Sub PutNumber(ByVal Data() As Byte, ByVal Offset As Integer, ByVal Size As Integer, ByVal Value As Integer)
            Array.Copy(BitConverter.GetBytes(Value), 0, Data, Offset, Size)
        End Sub

        Private Sub PutText(ByVal Data() As Byte, ByVal Offset As Integer, ByVal Size As Integer, ByVal Text As String)
            Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Text)
            Array.Copy(Bytes, 0, Data, Offset, Math.Min(Size, Bytes.Length))
        End Sub
    End Class
End Namespace
