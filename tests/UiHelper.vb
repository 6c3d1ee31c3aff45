Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs form code on its own UI thread and answers the modal forms and message boxes it opens.
''' </summary>
Public Module Ui
    Private ReadOnly handlers As New List(Of Func(Of Form, Boolean))

    ''' <summary>
    ''' Runs body on a new STA thread, with a fresh program folder as strPath and error_log.txt open
    ''' as the program keeps it; returns the folder.
    ''' </summary>
    Public Sub Run(ByVal folder As String, ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    strPath = folder & "\"
                                    AddHandler Application.Idle, AddressOf OnIdle
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    RemoveHandler Application.Idle, AddressOf OnIdle
                                    handlers.Clear()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                        f.Dispose()
                                    Next
                                    FileClose()
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("UI thread did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
    End Sub

    Public Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath, "eqsl2thw_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(d, "ini"))
        Return d
    End Function

    ''' <summary>
    ''' A program folder as Form6 leaves it: eQSL2Thw.ini, and the account id with its log hdb.
    ''' </summary>
    Public Sub Register(ByVal dir As String, ByVal id As String, ByVal hdb As String)
        File.WriteAllLines(Path.Combine(dir, "eQSL2Thw.ini"), {"[Config]", "ver=2.03", "LogIn_URL=https://www.eqsl.cc/qslcard/login.cfm", "Allowable_range_of_time_error=15"})
        File.WriteAllLines(Path.Combine(dir, "LogIn_ID_1.ini"), {id & ":secret:no_use:" & hdb})
        File.WriteAllLines(Path.Combine(dir, "LogIn_ID_2.ini"), {""})
    End Sub

    ''' <summary>
    ''' Opens error_log.txt as Form1_Load does, for code run without Form1.
    ''' </summary>
    Public Sub OpenLog()
        FileOpen(fileNo30, strPath & "error_log.txt", OpenMode.Output)
    End Sub

    ''' <summary>
    ''' The next time a form of type T is shown (modal or not), action runs on it once.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        handlers.Add(Function(f As Form)
                         If TypeOf f Is T AndAlso f.Visible Then
                             action(CType(f, T))
                             Return True
                         End If
                         Return False
                     End Function)
    End Sub

    ''' <summary>
    ''' Every message box is answered with result; its text is added to texts.
    ''' </summary>
    Public Sub AnswerMessageBoxes(ByVal result As DialogResult, ByVal texts As List(Of String))
        handlers.Add(Function(f As Form)
                         If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Tag Is Nothing Then
                             f.Tag = "answered"
                             texts.Add(MessageText(f))
                             f.DialogResult = result
                             f.Close()
                         End If
                         Return False
                     End Function)
    End Sub

    Private Function MessageText(ByVal f As Form) As String
        Dim fi = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then Return CStr(fi.GetValue(f))
        Return f.Text
    End Function

    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            For Each h In handlers.ToList
                If h(f) Then handlers.Remove(h)
            Next
        Next
    End Sub
End Module
