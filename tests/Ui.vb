Imports System.Threading

''' <summary>
''' Runs a test's steps on a UI thread of their own, as the program does, and answers the dialogs that
''' they open as a user would: each takes the next answer, a button's text ("OK" when none is left) for
''' a message box and a file name for a file dialog. The texts of the message boxes are kept in Shown.
''' </summary>
Public Module Ui
    Public Shown As New List(Of String)
    Private Answers As Queue(Of String)

    Public Sub Run(ByVal Steps As Action, ByVal ParamArray Answer() As String)
        Dim Failure As Exception = Nothing
        Shown.Clear()
        Answers = New Queue(Of String)(Answer)
        Dim T As New Thread(Sub()
                                Dim Tick As New System.Windows.Forms.Timer With {.Interval = 50}
                                AddHandler Tick.Tick, AddressOf AnswerDialog
                                Tick.Start()
                                Try
                                    Steps()
                                Catch ex As Exception
                                    Failure = ex
                                End Try
                                Tick.Dispose()
                                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    F.Dispose()
                                Next
                            End Sub)
        T.SetApartmentState(ApartmentState.STA)
        T.IsBackground = True
        T.Start()
        If Not T.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The steps did not end")
        If Failure IsNot Nothing Then Throw New Exception(Failure.ToString())
    End Sub

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each F As Form In Application.OpenForms
            If F.Modal And F.Visible Then
                Dim Answer As String = If(Answers.Count > 0, Answers.Dequeue(), "OK")
                If F.GetType().Name = "MessageBoxForm" Then
                    Shown.Add(Field(F, "msgbox_text"))
                    F.Controls.OfType(Of Button).First(Function(B) B.Text = Answer).PerformClick()
                Else
                    Dim Dialog As Object = Field(F, "owner")
                    Field(Dialog, "fileNameComboBox").Text = Answer
                    Field(Dialog, "openSaveButton").PerformClick()
                End If
                Return
            End If
        Next
    End Sub

    Private Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        Dim T As Type = Owner.GetType()
        Do Until T.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing
            T = T.BaseType
        Loop
        Return T.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Owner)
    End Function

    ''' <summary>A new empty folder for a test's files.</summary>
    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "clocktests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function
End Module
