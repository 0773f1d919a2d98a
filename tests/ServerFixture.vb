''' <summary>
''' Runs the server stand-in (stubs/FXServer) as its own process on a free loopback port, over a
''' fresh MariaDB database on 127.0.0.1 (FX_SERVER_DB may name another server), and logs clients in.
''' </summary>
Public Class ServerFixture
    Implements IDisposable
    Public ReadOnly Port As Integer
    Public ReadOnly ConnectionString As String
    Private Proc As Process

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim cs As String = Environment.GetEnvironmentVariable("FX_SERVER_DB")
        If String.IsNullOrEmpty(cs) Then cs = "Server=127.0.0.1;User ID=root;Password="
        ConnectionString = cs & ";Database=fxtest_" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Start()
        Staff = Login(FXProcessLoginAndRC.LoginRole.Staff, "Staff1", "Staff1p")
        AddClient("C1")
        ' A product that does not allow dealing.
        Dim p = SF.FXSO.Product
        p.ProductName.InputString = "USDJPY"
        Check(Staff.RC.GetFromDatabaseToInputString(p))
        p.AllowDeal.InputString = "false"
        Check(Staff.RC.UpdateRecordWithoutTransaction(p))
    End Sub

    ''' <summary>A staff connection, for setting up rows through the library.</summary>
    Public ReadOnly Staff As FXProcessLoginAndRC

    Public Shared Sub Check(ByVal e As ISError)
        If e.Size > 0 Then Throw New Exception(e.ToUserMessage(e.ErrorMessage(1), e.ErrorCode(1)))
    End Sub

    ''' <summary>A client user with password id &amp; "p", in the seeded groups.</summary>
    Public Sub AddClient(ByVal id As String)
        Dim c = SF.FXSO.clientUser
        CTC(c).Reset()
        c.User_id.InputString = id
        c.Password.InputString = id & "p"
        c.GroupName.InputString = "5"
        c.InterestGroupName.InputString = "Normal"
        c.Agent.InputString = "Agent1"
        c.IsSupend.InputString = "false"
        Check(Staff.RC.InsertRecord(c))
    End Sub

    Public Sub Start()
        Dim psi As New ProcessStartInfo("dotnet")
        psi.ArgumentList.Add(Path.Combine(AppContext.BaseDirectory, "FXServer.dll"))
        psi.ArgumentList.Add(Port.ToString())
        psi.ArgumentList.Add(ConnectionString)
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        Proc = Process.Start(psi)
        Do
            Dim line As String = Proc.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New Exception("The server stand-in did not start")
            If line.StartsWith("FXServer listening") Then Exit Do
        Loop
        Proc.StandardOutput.BaseStream.CopyToAsync(Stream.Null)
    End Sub

    ''' <summary>"stop": MaintenanceKick to every client, then the process ends.</summary>
    Public Sub [Stop]()
        Proc.StandardInput.WriteLine("stop")
        Proc.WaitForExit(10000)
    End Sub

    ''' <summary>A crash: the connections drop without a word.</summary>
    Public Sub Kill()
        Proc.Kill()
        Proc.WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Kill()
    End Sub

    Public Function Connect(ByVal role As FXProcessLoginAndRC.LoginRole, ByVal user As String, ByVal password As String) As FXProcessLoginAndRC
        If role = FXProcessLoginAndRC.LoginRole.Client Then
            Return New FXClientProcess({"127.0.0.1"}, Port, 0, False, "", user, password, Nothing, SF.FXSO, {"EURUSD"})
        End If
        Return New FXProcessLoginAndRC({"127.0.0.1"}, Port, 0, False, "", user, password, role, Nothing, SF.FXSO, {"EURUSD"})
    End Function

    ''' <summary>Connects and waits for the login's answer.</summary>
    Public Function Login(ByVal role As FXProcessLoginAndRC.LoginRole, ByVal user As String, ByVal password As String, Optional ByRef result As FXMessageG.LoginVerifyResult = Nothing) As FXProcessLoginAndRC
        Dim p As FXProcessLoginAndRC = Connect(role, user, password)
        Dim replies As New Replies(Of FXMessageG.LoginVerifyResult)
        AddHandler p.LoginVerifyResult, AddressOf replies.Add
        result = replies.Take()
        Return p
    End Function
End Class

''' <summary>Collects the messages an event raises, to be taken with a time limit.</summary>
Public Class Replies(Of T)
    Private ReadOnly Items As New BlockingCollection(Of T)

    Public Sub Add(ByVal m As T)
        Items.Add(m)
    End Sub

    Public Function Take(Optional ByVal seconds As Integer = 20) As T
        Dim m As T
        If Not Items.TryTake(m, seconds * 1000) Then Throw New TimeoutException("No " & GetType(T).Name)
        Return m
    End Function
End Class

<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class
