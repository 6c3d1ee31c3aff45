Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs form code on its own UI thread and answers the modal forms and message boxes it opens.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' Each entry: which form it waits for, what to do with it, and whether it stays for the next.
    ''' </summary>
    Private ReadOnly handlers As New List(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form), Boolean))
    Private ReadOnly tickers As New List(Of System.Windows.Forms.Timer)
    Private ReadOnly shownRaised As Reflection.FieldInfo = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' A timer does not tick again while its own Tick runs, so each answer hands the watch on to a new one.
    ''' </summary>
    Private Sub StartTicker()
        Dim ticker As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler ticker.Tick, AddressOf OnTick
        tickers.Add(ticker)
        ticker.Start()
    End Sub

    ''' <summary>
    ''' Runs body on a new STA thread with folder as the program folder (strPath).
    ''' </summary>
    Public Sub Run(ByVal folder As String, ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    strPath = folder & "\"
                                    StartTicker()
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    For Each tm In tickers
                                        tm.Dispose()
                                    Next
                                    tickers.Clear()
                                    handlers.Clear()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                        f.Dispose()
                                    Next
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
    ''' Lets the message loop run until done() holds (at most 60 s).
    ''' </summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim limit As DateTime = DateTime.Now.AddSeconds(60)
        While Not done() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Clicks the content of a grid cell, as the user does: the cell becomes current and
    ''' CellContentClick is raised.
    ''' </summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer)
        grid.CurrentCell = grid.Item(col, row)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(col, row)})
    End Sub

    ''' <summary>
    ''' Raises f's Activated as a window manager does when the form gets the focus (Xvfb has none).
    ''' </summary>
    Public Sub Activated(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The next time a form of type T is shown (modal or not), action runs on it once.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        handlers.Add(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form), Boolean)(
                     Function(f) TypeOf f Is T AndAlso f.Visible, Sub(f) action(CType(f, T)), False))
    End Sub

    ''' <summary>
    ''' Every message box is answered with result; its text is added to texts.
    ''' </summary>
    Public Sub AnswerMessageBoxes(ByVal result As DialogResult, ByVal texts As List(Of String))
        handlers.Add(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form), Boolean)(
                     Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.Tag Is Nothing,
                     Sub(f)
                         f.Tag = "answered"
                         Dim fi = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                         texts.Add(If(fi Is Nothing, f.Text, CStr(fi.GetValue(f))))
                         f.DialogResult = result
                         f.Close()
                     End Sub, True))
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, also inside modal loops; a one-time entry is removed before it runs.
    ''' </summary>
    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the form on top (the last one shown) is answered, and only once its Load has ended
        ' and Shown was raised (Mono's shown_raised), so a form whose Load is still running is not
        ' taken yet.
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso CBool(shownRaised.GetValue(f)))
        If top Is Nothing Then Exit Sub
        For Each h In handlers.ToList
            If handlers.Contains(h) AndAlso h.Item1.Invoke(top) Then
                If Not h.Item3 Then handlers.Remove(h)
                CType(sender, System.Windows.Forms.Timer).Stop()
                StartTicker()
                h.Item2.Invoke(top)
                Exit Sub
            End If
        Next
    End Sub
End Module
