' Handles demo-user registration over its own socket client. The registration and
' verification-code message types each appear both as a Send argument and as a PM argument, so one
' type carries both the request and its reply. Sends go to S.Send, and replies are re-raised
' unchanged as same-named events.
Imports SocketManagedU
Imports FXMessageG
Imports System.Windows.Controls
Public Class FXRegisterDemoUserProcess
    Inherits SocketClientWithIS


    Public Sub New(ByVal IPAddressString() As String, ByVal port As Integer, ByVal GetIPWebServer As String, ByVal InterfaceControl As Control, ByVal MyISystem As FXClientUDLL.QuabeTec.ISystem, Optional ByVal EncryptOrNot As Boolean = True)
        ' Same base arguments as FXChartProcess, including the fixed values 0, True, 15 and True,
        ' but reconnection is not switched on afterwards.
        MyBase.New(IPAddressString, port, 0, True, GetIPWebServer, InterfaceControl, MyISystem, 15, True)
    End Sub

    Public Sub PM(ByVal m As SocketManagedU.SystemMessageGroup.CorrectVersion)
        RaiseEvent CorrectVersion(m)
    End Sub
    Public Event CorrectVersion(ByVal m As SocketManagedU.SystemMessageGroup.CorrectVersion)

    Public Sub PM(ByVal m As FXMessageG.DemoUserRegisterAndResult)
        RaiseEvent DemoUserRegisterAndResult(m)
    End Sub
    Public Event DemoUserRegisterAndResult(ByVal m As FXMessageG.DemoUserRegisterAndResult)

    Public Sub PM(ByVal m As FXMessageG.DemoUserRequestVerificationCodeAndResult)
        RaiseEvent DemoUserRequestVerificationCodeAndResult(m)
    End Sub
    Public Event DemoUserRequestVerificationCodeAndResult(ByVal m As FXMessageG.DemoUserRequestVerificationCodeAndResult)


    Public Function Send(ByVal m As FXMessageG.DemoUserRegisterAndResult) As Boolean
        Return S.Send(m)
    End Function

    ''' <summary>
    ''' Its reply arrives through the PM overload for the same type and is raised as
    ''' DemoUserRequestVerificationCodeAndResult.
    ''' </summary>
    Public Function Send(ByVal m As FXMessageG.DemoUserRequestVerificationCodeAndResult) As Boolean
        Return S.Send(m)
    End Function



End Class
