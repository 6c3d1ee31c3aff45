''' <summary>
''' Starts the eQSL server stand-in on a free local port for a test, with its own data folder, and
''' points the program at it (EQSL_URL).
''' </summary>
Public Class EqslServerHelper
    Implements IDisposable
    Public ReadOnly Data As String = NewFolder()
    Private ReadOnly server As eQSLServer.Server
    Private ReadOnly account As String

    ''' <summary>
    ''' accounts: "CALL:password" lines; qsos: ADIF records for the first account's inbox, as
    ''' "CALL,yyyyMMdd,HHmm,BAND,MODE" lines.
    ''' </summary>
    Public Sub New(ByVal accounts As String(), ByVal qsos As IEnumerable(Of String))
        File.WriteAllLines(Path.Combine(Data, "accounts.txt"), accounts)
        account = accounts(0).Split(":"c)(0)
        SetInbox(qsos)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        server = New eQSLServer.Server(port, Data)
        server.Start()
        Environment.SetEnvironmentVariable("EQSL_URL", "http://127.0.0.1:" & port)
    End Sub

    ''' <summary>
    ''' The account's received QSOs, as "CALL,yyyyMMdd,HHmm,BAND,MODE" lines.
    ''' </summary>
    Public Sub SetInbox(ByVal qsos As IEnumerable(Of String))
        Dim inbox As String = Path.Combine(Data, account)
        Directory.CreateDirectory(inbox)
        Dim sb As New Text.StringBuilder("<EOH>" & vbCrLf)
        For Each q In qsos
            Dim f = q.Split(","c)
            For Each kv In {"CALL", "QSO_DATE", "TIME_ON", "BAND", "MODE"}.Zip(f, Function(k, v) k & ":" & v.Length & ">" & v)
                sb.Append("<" & kv & " ")
            Next
            sb.Append("<COUNTRY:5>Japan <RST_SENT:3>-10 <EOR>" & vbCrLf)
        Next
        File.WriteAllText(Path.Combine(inbox, "inbox.adi"), sb.ToString)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        Environment.SetEnvironmentVariable("EQSL_URL", Nothing)
    End Sub
End Class
