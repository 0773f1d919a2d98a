' Adapts ClientProcess for this client. The constructor forwards the address, retry and encryption
' settings to the base, wraps the form in InterfaceControlWrapper, supplies a new FXMessageG, and
' keeps the ISystem for creating connections.
Imports FXClientUDLL.QuabeTec
Imports SocketManagedU
Public Class SocketClientWithIS
    Inherits ClientProcess
    Private MyIs As ISystem
    Public Sub New(ByVal IPAddressString() As String, ByVal port As Integer, ByVal FirstTry As Integer, ByVal TryAllIP As Boolean, ByVal GetIPWebServer As String, ByVal CurrentForm As System.Windows.Controls.Control, ByVal MyISystem As ISystem, Optional ByVal ReconnectSecond As Integer = 15, Optional ByVal EncryptOrNot As Boolean = True)
        MyBase.New(IPAddressString, port, FirstTry, TryAllIP, GetIPWebServer, New InterfaceControlWrapper(CurrentForm), New FXMessageG, ReconnectSecond, EncryptOrNot, True)
        MyIs = MyISystem
    End Sub
    ''' <summary>
    ''' Each connection is an FXClientConnection over socket s, given the ISystem stored by the
    ''' constructor.
    ''' </summary>
    Public Overrides Function ConstructClientConnection(ByVal s As Socket, ByVal Ifc As System.Windows.Controls.Control) As ClientConnection
        Return New FXClientConnection(s, Ifc, MyIs)
    End Function

End Class
