Imports FXClientUDLL.FXProcessLoginAndRC

''' <summary>Jobs 1 to 4 and 11: connecting, logging in and the connection's own messages.</summary>
<Collection("server")>
Public Class ConnectionTests
    Private ReadOnly Server As ServerFixture

    Public Sub New(ByVal f As ServerFixture)
        Server = f
    End Sub

    <Fact>
    Public Sub Client_login_and_a_wrong_password()
        Dim r As FXMessageG.LoginVerifyResult = Nothing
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

        Dim wrong = Server.Login(LoginRole.Client, "C1", "nope", r)
        Assert.False(r.OK)
        Thread.Sleep(200)
        Assert.False(wrong.IsLogined)
        Assert.Throws(Of ConnectionDisconnectedException)(Function() wrong.RC.Query(SF.FXSO.Agent))
        client.CloseConnection()
    End Sub
End Class
