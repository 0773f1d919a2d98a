' Wraps a socket client with reconnection enabled that requests current and historical prices and
' asks for all prices to be removed. Replies and version checks come back through PM overloads,
' and each overload re-raises its message unchanged as the event of the same name. Each Send
' overload passes its message to S.Send and returns that Boolean.
Imports SocketManagedU
Imports FXMessageG
Imports System.Windows.Controls

Public Class FXChartProcess
    Inherits SocketClientWithIS


    Public Sub New(ByVal IPAddressString() As String, ByVal port As Integer, ByVal GetIPWebServer As String, ByVal InterfaceControl As Control, ByVal MyISystem As FXClientUDLL.QuabeTec.ISystem, Optional ByVal EncryptOrNot As Boolean = True)
        MyBase.New(IPAddressString, port, 0, True, GetIPWebServer, InterfaceControl, MyISystem, 15, True)
        ' Set after the base constructor runs, so every instance reconnects.
        ' FXRegisterDemoUserProcess passes the same base arguments but does not set this.
        Me.IsDoReconnect = True
    End Sub

    Public Sub PM(ByVal m As SocketManagedU.SystemMessageGroup.CorrectVersion)
        RaiseEvent CorrectVersion(m)
    End Sub
    Public Event CorrectVersion(ByVal m As SocketManagedU.SystemMessageGroup.CorrectVersion)

    Public Sub PM(ByVal m As FXMessageG.RemoveAllPriceSuccess)
        RaiseEvent RemoveAllPriceSuccess(m)
    End Sub
    Public Event RemoveAllPriceSuccess(ByVal m As FXMessageG.RemoveAllPriceSuccess)

    Public Sub PM(ByVal m As FXMessageG.RequestHistoricalResult)
        RaiseEvent RequestHistoricalResult(m)
    End Sub
    Public Event RequestHistoricalResult(ByVal m As FXMessageG.RequestHistoricalResult)

    Public Function Send(ByVal m As FXMessageG.RequestPrice) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RemoveAllPrice) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RequestHistoricalPrice) As Boolean
        Return S.Send(m)
    End Function

End Class
