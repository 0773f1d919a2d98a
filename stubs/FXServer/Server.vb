' Plain stand-in for the FX server the library talks to (the real one can't be had): a console
' program on 127.0.0.1 that answers the library's requests from MariaDB, through the library's
' own QuabeTec tables. It has no dealing rules of its own: no margins, spreads, dealer
' confirmation or price feed.
Imports SocketManagedU

Public Module Program
    ''' <summary>FXServer port [connection string]; the connection string may also come from
    ''' FX_SERVER_DB. A line "stop" on standard input (or Ctrl+C) sends MaintenanceKick to every
    ''' client and stops.</summary>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: FXServer port [connection string]")
            Return 2
        End If
        Dim cs As String = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("FX_SERVER_DB"))
        If String.IsNullOrEmpty(cs) Then cs = "Server=127.0.0.1;User ID=root;Password=;Database=fxserver"
        Dim s As New Server(CInt(args(0)), cs)
        AddHandler Console.CancelKeyPress, Sub() s.Stop()
        Console.WriteLine("FXServer listening on 127.0.0.1:" & args(0))
        Do
            Dim l As String = Console.ReadLine()
            If l Is Nothing Then Thread.Sleep(Timeout.Infinite)
            If l.Trim() = "stop" Then Exit Do
        Loop
        s.Stop()
        Return 0
    End Function
End Module

Public Class Server
    Friend ReadOnly ConnectionString As String
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Sessions As New List(Of Session)
    Private ReadOnly LoggedIn As New Dictionary(Of String, Session)
    Private ReadOnly Clock As Timer

    Public Sub New(ByVal port As Integer, ByVal connectionString As String)
        Me.ConnectionString = connectionString
        CreateSchema()
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop)
        t.IsBackground = True
        t.Start()
        Clock = New Timer(AddressOf SendTime, Nothing, 0, SystemMessageGroup.TimePeriodMilliseconds)
    End Sub

    ''' <summary>Creates the database and the tables of FXS and PriceS, seeded as a non-delivery
    ''' build; tables that exist are kept.</summary>
    Private Sub CreateSchema()
        Dim b As New MySqlConnectionStringBuilder(ConnectionString)
        Dim name As String = b.Database
        b.Database = ""
        Using c As New MySqlConnection(b.ConnectionString)
            c.Open()
            Dim cmd As MySqlCommand = c.CreateCommand()
            cmd.CommandText = "create database if not exists `" & name.Replace("`", "``") & "`"
            cmd.ExecuteNonQuery()
        End Using
        BeforeSC.DeliverVersion = False
        Dim db As New MariaConnection(ConnectionString)
        Dim fx As New FXS(False)
        fx.CreateTable(db)
        Call New PriceS(False).CreateTable(db)
        If db.Query(fx.Agent).Rows.Count = 0 Then Seed(fx, db)
        db.Close()
    End Sub

    ''' <summary>What the library's sample rows leave out, so that a fresh server can register a
    ''' demo account: an agent (the demo template needs one) and the DemoUser template.</summary>
    Private Sub Seed(ByVal fx As FXS, ByVal db As MariaConnection)
        fx.Agent.User_id.InputString = "Agent1"
        fx.Agent.Password.InputString = "Agent1p"
        fx.Agent.ParentAgent.InputString = ""
        db.InsertRecord(fx.Agent).ListError()
        Dim t = fx.ClientUserTemplate
        CTC(t).Reset()
        t.TemplateName.InputString = fx.SystemSetting.DemoUserTemplate(db)
        t.GroupName.InputString = "5"
        t.InterestGroupName.InputString = "Normal"
        t.Agent.InputString = "Agent1"
        t.IsSupend.InputString = "false"
        db.InsertRecord(t).ListError()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim s As New Session(Me, Listener.AcceptTcpClient())
                SyncLock Sessions
                    Sessions.Add(s)
                End SyncLock
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    Private Sub SendTime(ByVal state As Object)
        Dim m As New SystemMessageGroup.TimeMessage
        m.ServerTime = Now
        For Each s In All()
            s.Send(m)
        Next
    End Sub

    Private Function All() As Session()
        SyncLock Sessions
            Return Sessions.ToArray()
        End SyncLock
    End Function

    Friend Sub Remove(ByVal s As Session)
        SyncLock Sessions
            Sessions.Remove(s)
            For Each k In LoggedIn.Where(Function(p) p.Value Is s).Select(Function(p) p.Key).ToArray()
                LoggedIn.Remove(k)
            Next
        End SyncLock
    End Sub

    ''' <summary>Records a login; an older session of the same user is sent DuplicateKick.</summary>
    Friend Sub Login(ByVal key As String, ByVal s As Session)
        Dim older As Session = Nothing
        SyncLock Sessions
            If LoggedIn.TryGetValue(key, older) AndAlso older Is s Then older = Nothing
            LoggedIn(key) = s
        End SyncLock
        If older IsNot Nothing Then older.Send(New FXMessageG.DuplicateKick)
    End Sub

    ''' <summary>Sends MaintenanceKick to every client and stops listening.</summary>
    Public Sub [Stop]()
        Listener.Stop()
        Clock.Dispose()
        For Each s In All()
            s.Send(New FXMessageG.MaintenanceKick)
        Next
    End Sub
End Class
