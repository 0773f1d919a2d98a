Imports FXClientUDLL.FXProcessLoginAndRC

''' <summary>Jobs 1 to 4 and 11: connecting, logging in and the connection's own messages.</summary>
<Collection("server")>
Public Class ConnectionTests
    ''' <summary>
    ''' The collection fixture that every test in this class logs in through; it also exposes the
    ''' Staff connection and the Kill, Start and Stop calls that the crash and maintenance test
    ''' drives.
    ''' </summary>
    Private ReadOnly Server As ServerFixture

    ''' <summary>
    ''' xUnit passes in the shared "server" collection fixture, so all three test classes talk to
    ''' the same running server.
    ''' </summary>
    Public Sub New(ByVal f As ServerFixture)
        Server = f
    End Sub

    <Fact>
    Public Sub Client_login_and_a_wrong_password()
        ' The login call fills r with the server's LoginVerifyResult, so it starts as Nothing and
        ' is read only after Login returns.
        Dim r As FXMessageG.LoginVerifyResult = Nothing
        ' A ProductPosition row for C1 is stored before logging in, because the login reply
        ' carries the client's saved positions and the test checks that the EURUSD row appears in
        ' them.
        Dim p = SF.FXSO.ProductPosition
        p.User_id.InputString = "C1"
        p.ControlName.InputString = "Main"
        p.Product.InputString = "EURUSD"
        ServerFixture.Check(Server.Staff.RC.InsertRecord(p))

        Dim client = Server.Login(LoginRole.Client, "C1", "C1p", r)
        Assert.True(r.OK)
        Assert.IsType(Of FXClientProcess)(client)
        Assert.True(client.IsLogined)
        Assert.Equal("EURUSD", CStr(r.ProductPosition.Rows(0)(p.Product.Alias)))

        ' r is reused here, so r.OK now reflects this failed attempt and not the earlier
        ' successful one.
        Dim wrong = Server.Login(LoginRole.Client, "C1", "nope", r)
        Assert.False(r.OK)
        ' The short pause lets the server drop the rejected connection before IsLogined is read;
        ' after that, any RC query throws ConnectionDisconnectedException.
        Thread.Sleep(200)
        Assert.False(wrong.IsLogined)
        Assert.Throws(Of ConnectionDisconnectedException)(Function() wrong.RC.Query(SF.FXSO.Agent))
        client.CloseConnection()
    End Sub

    <Fact>
    Public Sub Dealer_staff_and_agent_logins()
        Dim r As FXMessageG.LoginVerifyResult = Nothing
        ' Each tuple holds role, user and password. OldAgent reuses the Agent1 credentials, so
        ' both agent login paths are tested against the same account.
        For Each login In {(LoginRole.Dealer, "Dealer2", "Dealer2p"), (LoginRole.Staff, "Staff2", "Staff2p"), (LoginRole.Agent, "Agent1", "Agent1p"), (LoginRole.OldAgent, "Agent1", "Agent1p")}
            Dim p = Server.Login(login.Item1, login.Item2, login.Item3, r)
            Assert.True(r.OK, login.Item1.ToString())
            Assert.Equal(login.Item1, p.Role)
            ' Every role has a working RC.
            Assert.Equal(9, p.RC.Query(SF.FXSO.DealerUser).Rows.Count)
            p.CloseConnection()
        Next
        ' Staff2 is sent with Dealer2's password. The connection is closed at once and only the
        ' returned r is checked.
        Server.Login(LoginRole.Staff, "Staff2", "Dealer2p", r).CloseConnection()
        Assert.False(r.OK)
    End Sub

    <Fact>
    Public Sub A_second_login_kicks_the_first()
        Dim first = Server.Login(LoginRole.Client, "C1", "C1p")
        Dim kicks As New Replies(Of FXMessageG.DuplicateKick)
        ' The handler is attached before the second login so that the DuplicateKick sent to the
        ' first connection is caught.
        AddHandler first.DuplicateKick, AddressOf kicks.Add
        Dim second = Server.Login(LoginRole.Client, "C1", "C1p")
        ' Once the first connection has received the kick, the pause lets it close before both
        ' connections' states are compared.
        kicks.Take()
        Thread.Sleep(200)
        Assert.False(first.IsLogined)
        Assert.True(second.IsLogined)
        second.CloseConnection()
    End Sub

    ''' <summary>
    ''' A message group with one ClientLogin message that carries only Username, so its layout
    ''' differs from the groups the server uses.
    ''' </summary>
    Private Class OldGroup
        Inherits SocketManagedU.UserMessageGroup
        Public Class ClientLogin
            Inherits SocketManagedU.UserMessage
            Public Username As String
        End Class
    End Class

    ''' <summary>A client whose messages are laid out differently from the server's.</summary>
    Private Class OldClient
        Inherits FXProcessLoginAndRC
        Public Sub New(ByVal port As Integer)
            ' Connects to the loopback address on the fixture's port as client C1, like a normal
            ' client, but with the replaced message group.
            MyBase.New({"127.0.0.1"}, port, 0, False, "", "C1", "C1p", LoginRole.Client, Nothing, SF.FXSO, {})
        End Sub
        ''' <summary>
        ''' This override is the only difference from a normal client: the connection is built on
        ''' OldGroup, so the server reports WrongVersion.
        ''' </summary>
        Public Overrides Function ConstructClientConnection(ByVal s As SocketManagedU.Socket, ByVal Ifc As System.Windows.Controls.Control) As SocketManagedU.ClientConnection
            Return New SocketManagedU.ClientConnection(s, Ifc, New OldGroup, False)
        End Function
    End Class

    <Fact>
    Public Sub A_different_message_layout_is_the_wrong_version()
        Dim old As New OldClient(Server.Port)
        Dim wrong As New Replies(Of SocketManagedU.SystemMessageGroup.WrongVersion)
        AddHandler old.WrongVersion, AddressOf wrong.Add
        wrong.Take()
        Thread.Sleep(200)
        ' After WrongVersion, the connection is unusable, so an RC query throws
        ' ConnectionDisconnectedException.
        Assert.Throws(Of ConnectionDisconnectedException)(Function() old.RC.Query(SF.FXSO.Agent))
    End Sub

    <Fact>
    Public Sub Server_time_then_maintenance_then_reconnect_after_a_crash()
        ' Connect is used instead of Login so that the handlers below receive both the first
        ' LoginVerifyResult and any later ones raised by reconnects.
        Dim client As FXClientProcess = Server.Connect(LoginRole.Client, "C1", "C1p")
        Dim logins As New Replies(Of FXMessageG.LoginVerifyResult)
        Dim times As New Replies(Of SocketManagedU.SystemMessageGroup.TimeMessage)
        AddHandler client.LoginVerifyResult, AddressOf logins.Add
        AddHandler client.TimeMessage, AddressOf times.Add
        Assert.True(logins.Take().OK)
        Assert.False(client.IsReconnect)
        ' The server's clock must be within one minute of the local clock either way.
        Assert.InRange(times.Take().ServerTime, Now.AddMinutes(-1), Now.AddMinutes(1))

        ' A crash: the client connects again and logs in with ReLogin.
        Server.Kill()
        ' After the restart, the client reconnects on its own. A second LoginVerifyResult arrives,
        ' and IsReconnect becomes true.
        Server.Start()
        Assert.True(logins.Take(40).OK)
        Assert.True(client.IsReconnect)
        Assert.True(client.IsLogined)

        ' Maintenance: the client is told, closes and stays closed.
        Dim kicks As New Replies(Of FXMessageG.MaintenanceKick)
        AddHandler client.MaintenanceKick, AddressOf kicks.Add
        ' A normal Stop sends MaintenanceKick, unlike Kill. Because of that, the client does not
        ' reconnect when the server starts again below.
        Server.Stop()
        kicks.Take()
        Server.Start()
        Thread.Sleep(200)
        Assert.False(client.IsLogined)
        Assert.Throws(Of ConnectionDisconnectedException)(Function() client.RC.Query(SF.FXSO.Agent))
    End Sub

    <Fact>
    Public Sub A_silent_server_times_out()
        ' Port 0 lets the system choose a free port. The listener accepts the connection but never
        ' sends anything.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        ' The client is pointed at the silent listener's port instead of the fixture's server.
        Dim client As New FXClientProcess({"127.0.0.1"}, CType(silent.LocalEndpoint, IPEndPoint).Port, 0, False, "", "C1", "C1p", Nothing, SF.FXSO, {})
        Dim timeouts As New Replies(Of SocketManagedU.SystemMessageGroup.TimeOutOtherSide)
        AddHandler client.TimeOutOtherSide, AddressOf timeouts.Add
        Dim peer = silent.AcceptTcpClient()
        ' With no data coming from the other side, the client raises TimeOutOtherSide; the test
        ' only needs one of these events.
        timeouts.Take(10)
        client.CloseConnection()
        peer.Close()
        silent.Stop()
    End Sub
End Class
