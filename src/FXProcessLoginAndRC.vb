Imports System.Windows.Controls
Imports System
Imports SocketManagedU
Imports FXClientUDLL.QuabeTec

''' <summary>
''' Socket client that logs in under one LoginRole and owns a DBconnection (RC). The PMthr handlers
''' complete RC's pending operations when result messages arrive.
''' </summary>
Public Class FXProcessLoginAndRC

    Inherits SocketClientWithIS

    ''' <summary>
    ''' Credentials are held in memory and resent on every CorrectVersion message, so a Password
    ''' change applies to the next login attempt.
    ''' </summary>
    Private priUserName, priPassword As String
    Public LR As LoginRole
    Private MyISystem As ISystem
    Public RC As DBconnection
    ''' <summary>
    ''' Product list sent with the product-bearing login messages. It is replaced whenever a
    ''' RequestProductConnection is sent.
    ''' </summary>
    Private MyProduct() As String

    Public Overrides Function ConstructClientConnection(ByVal s As SocketManagedU.Socket, ByVal Ifc As System.Windows.Controls.Control) As SocketManagedU.ClientConnection
        Return MyBase.ConstructClientConnection(s, Ifc)
    End Function

    Public Enum LoginRole
        Client
        Dealer
        Staff
        Agent
        OldAgent
    End Enum
    ''' <summary>
    ''' Address, port, retry, web-server, form and ISystem settings go to the base client, and
    ''' oldRequest goes only to the new DBconnection.
    ''' </summary>
    Public Sub New(ByVal IPAddressString() As String, ByVal port As Integer, ByVal FirstTry As Integer, ByVal TryAllIP As Boolean, ByVal GetIPWebServer As String, _
                   ByVal UserName As String, ByVal Password As String, ByVal Role As LoginRole, _
                   ByVal CurrentForm As Control, ByVal MyISystem As ISystem, ByVal product() As String, Optional ByVal EncryptOrNot As Boolean = True, Optional ByVal IsKeepConnect As Boolean = True, Optional ByVal oldRequest As Boolean = True)
        MyBase.New(IPAddressString, port, FirstTry, TryAllIP, GetIPWebServer, CurrentForm, MyISystem)
        RC = New DBconnection(Me, oldRequest)
        Me.MyISystem = MyISystem
        priUserName = UserName
        priPassword = Password
        LR = Role
        MyProduct = product
    End Sub

    Public ReadOnly Property Role() As LoginRole
        Get
            Return LR
        End Get
    End Property

    Public Event LoginVerifyResult(ByVal m As FXMessageG.LoginVerifyResult)
    ''' <summary>
    ''' A failed verification closes the connection. Success marks the client logged in and sets
    ''' IsDoReconnect. LoginVerifyResult is raised in both cases, after the state change.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.LoginVerifyResult)
        If Not m.OK Then
            CloseConnection()
        Else
            priIsLogined = True
            IsDoReconnect = True
        End If
        RaiseEvent LoginVerifyResult(m)
    End Sub

    Public Event DuplicateKick(ByVal m As FXMessageG.DuplicateKick)
    ''' <summary>
    ''' Duplicate and maintenance kicks both close the connection before raising their event, so
    ''' handlers run with the connection already closed.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.DuplicateKick)
        CloseConnection()
        RaiseEvent DuplicateKick(m)
    End Sub

    Public Event MaintenanceKick(ByVal m As FXMessageG.MaintenanceKick)
    Public Sub PM(ByVal m As FXMessageG.MaintenanceKick)
        CloseConnection()

        RaiseEvent MaintenanceKick(m)
    End Sub


    Public Event WrongVersion(ByVal m As SystemMessageGroup.WrongVersion)
    ''' <summary>
    ''' A version mismatch also closes first and then raises the event, and no login message is
    ''' sent.
    ''' </summary>
    Public Sub PM(ByVal m As SystemMessageGroup.WrongVersion)
        CloseConnection()
        RaiseEvent WrongVersion(m)
    End Sub

    Public Event CorrectVersion(ByVal m As SystemMessageGroup.CorrectVersion)
    ''' <summary>
    ''' A login is sent only after the server confirms the version. JustCorrectVersion fires before
    ''' the login message and CorrectVersion after it.
    ''' </summary>
    Public Sub PM(ByVal m As SystemMessageGroup.CorrectVersion)
        Console.WriteLine("Correct version really call")
        RaiseEvent JustCorrectVersion(m)
        ' Client, Dealer and Agent send a product-bearing login whose ReLogin flag follows
        ' IsReconnect. For example, a reconnecting Client sends ReLogin True with the current
        ' MyProduct.
        If LR = LoginRole.Client Then
            If Not IsReconnect Then
                Dim m0 As New FXMessageG.ClientLoginWithReloginWithProduct
                m0.Username = priUserName
                m0.Password = priPassword
                m0.ReLogin = False
                m0.Product = MyProduct
                Send(m0)
            Else
                Dim m2 As New FXMessageG.ClientLoginWithReloginWithProduct
                m2.Username = priUserName
                m2.Password = priPassword
                m2.ReLogin = True
                m2.Product = MyProduct
                Send(m2)
            End If
        End If
        If LR = LoginRole.Dealer Then
            If Not IsReconnect Then
                Dim m0 As New FXMessageG.DealerLoginWithReloginWithProduct
                m0.Username = priUserName
                m0.Password = priPassword
                m0.ReLogin = False
                m0.Product = MyProduct
                Send(m0)
            Else
                Dim m2 As New FXMessageG.DealerLoginWithReloginWithProduct
                m2.Username = priUserName
                m2.Password = priPassword
                m2.ReLogin = True
                m2.Product = MyProduct
                Send(m2)
            End If
        End If
        ' Staff sends a plain StaffLogin with no relogin flag and no product, whether or not this
        ' is a reconnect.
        If LR = LoginRole.Staff Then
            Dim m0 As New FXMessageG.StaffLogin
            m0.Username = priUserName
            m0.Password = priPassword
            Send(m0)
        End If
        If LR = LoginRole.Agent Then
            If Not IsReconnect Then
                Dim m0 As New FXMessageG.AgentLoginWithReloginWithProduct
                m0.Username = priUserName
                m0.Password = priPassword
                m0.ReLogin = False
                m0.Product = MyProduct
                Send(m0)
            Else
                Dim m2 As New FXMessageG.AgentLoginWithReloginWithProduct
                m2.Username = priUserName
                m2.Password = priPassword
                m2.ReLogin = True
                m2.Product = MyProduct
                Send(m2)
            End If
        End If
        ' OldAgent sends a viewer login that carries the ReLogin flag but no product list.
        If LR = LoginRole.OldAgent Then
            If Not IsReconnect Then
                Dim m0 As New FXMessageG.AgentViewerLoginWithRelogin
                m0.Username = priUserName
                m0.Password = priPassword
                m0.ReLogin = False
                Send(m0)
            Else
                Dim m2 As New FXMessageG.AgentViewerLoginWithRelogin
                m2.Username = priUserName
                m2.Password = priPassword
                m2.ReLogin = True
                Send(m2)
            End If
        End If
        RaiseEvent CorrectVersion(m)
    End Sub

    Public Event JustCorrectVersion(ByVal m As SystemMessageGroup.CorrectVersion)


    ''' <summary>
    ''' Each PMthr handler fills RC's result fields before calling OperationDone.Set, so the waiting
    ''' thread reads complete results once it is released.
    ''' </summary>
    Public Sub PMthr(ByVal m As FXMessageG.QueryResult)
        RC.UnexpectedError = m.ErrorString
        RC.DT = m.DT
        RC.OperationDone.Set()
    End Sub

    Public Sub PMthr(ByVal m As FXMessageG.ConnectionResult)
        ' Connection and transaction results are turned into an ISError from the message's text
        ' and code arrays.
        RC.Err = SF.ArrayToISError(m.Msg, m.Code)
        RC.OperationDone.Set()
    End Sub

    Public Sub PMthr(ByVal m As FXMessageG.TransactionResult)
        RC.Err = SF.ArrayToISError(m.Msg, m.Code)
        RC.OperationDone.Set()
    End Sub

    ''' <summary>
    ''' Non-query results carry only an error string, so RC.DT keeps whatever it held before.
    ''' </summary>
    Public Sub PMthr(ByVal m As FXMessageG.ExecuteNonQueryResult)
        RC.UnexpectedError = m.ErrorString
        RC.OperationDone.Set()
    End Sub

    Private priIsLogined As Boolean = False
    Public ReadOnly Property IsLogined() As Boolean
        Get
            Return priIsLogined
        End Get
    End Property

    ''' <summary>
    ''' Either kind of disconnect clears the login flag and wakes any pending RC operation with a
    ''' disconnection message, so a waiter is not left blocked.
    ''' </summary>
    Private Sub FXClientSocket_ConnectionCutManually(ByVal sender As ConnectionManaged) Handles S.ConnectionCutManuallyIF
        priIsLogined = False
        RC.UnexpectedError = SF.LW.ConnectionDisconnected(SF.LW.L)
        RC.OperationDone.Set()
    End Sub

    Private Sub FXClientSocket_ConnectionCutSuddenly(ByVal sender As ConnectionManaged, ByVal e As Exception) Handles S.ConnectionCutSuddenlyIF
        priIsLogined = False
        RC.UnexpectedError = SF.LW.ConnectionDisconnected(SF.LW.L)
        RC.OperationDone.Set()
    End Sub


    Public ReadOnly Property UserName() As String
        Get
            Return priUserName
        End Get
    End Property
    ''' <summary>
    ''' Writable so that a changed password is used by the next version-confirmed login.
    ''' </summary>
    Public Property Password() As String
        Get
            Return priPassword
        End Get
        Set(ByVal value As String)
            priPassword = value
        End Set
    End Property

    ''' <summary>
    ''' All overloads forward to S.Send, and the argument type selects the overload at compile time.
    ''' </summary>
    Public Function Send(ByVal o As UserMessage) As Boolean
        Return S.Send(o)
    End Function

    Public Function Send(ByVal m As FXMessageG.RequestQuery) As Boolean
        Return S.Send(m)
    End Function

    ''' <summary>
    ''' Records the requested products before sending, so a later login or relogin carries this
    ''' list.
    ''' </summary>
    Public Function Send(ByVal m As FXMessageG.RequestProductConnection) As Boolean
        MyProduct = m.Product
        Return S.Send(m)
    End Function
End Class
