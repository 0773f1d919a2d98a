Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports SocketManagedU
Imports FXClientUDLL.QuabeTec
''' <summary>
''' Client connection that uses FXMessageG messages, and builds its message readers and writers
''' around a stored ISystem.
''' </summary>
Public Class FXClientConnection
    Inherits ClientConnection
    Dim MySystem As ISystem

    ''' <summary>
    ''' Passes a new FXMessageG and True to the base constructor, and keeps MyIS for the reader and
    ''' writer factories below.
    ''' </summary>
    Public Sub New(ByVal s As Socket, ByVal IfC As System.Windows.Controls.Control, ByVal MyIS As ISystem)
        MyBase.New(s, IfC, New FXMessageG, True)
        MySystem = MyIS
    End Sub

    ''' <summary>
    ''' Each call wraps the given stream in a new reader bound to the stored ISystem, and
    ''' GetMessageWriter mirrors this for writing.
    ''' </summary>
    Public Overrides Function GetMessageReader(ByVal s As System.IO.Stream) As SocketManagedU.MessageReader
        Return New MessageReaderIS(s, MySystem)
    End Function

    Public Overrides Function GetMessageWriter(ByVal s As System.IO.Stream) As SocketManagedU.MessageWriter
        Return New MessageWriterIS(s, MySystem)
    End Function
    ''' <summary>
    ''' Builds the RSA public key from Base64-encoded modulus and exponent bytes.
    ''' Convert.FromBase64String throws FormatException on malformed text.
    ''' </summary>
    Public Overrides Function ConstructPublicKey() As RSAPublicKey
        Dim Key As New RSAPublicKey
        Key.Modulus = Convert.FromBase64String("m0xYcuIEQ2vVHfWWkhnkf9xXyWtQN4ivKcUJSLvdQBCDuvADx6LTgpOVcRtWGgr2/RjJ7EFN7Qb3hUJSvdJO4eGnOfcDBslTPg6K/zlaI95bB6V4CLx1gmgVyQwxUf5JUocH1BROhVXP0lfLf2MduQ9BLTpovagQV4KfBil9SEM=")
        Key.Exponent = Convert.FromBase64String("AQAB")


        Key.Modulus = Convert.FromBase64String("qHo68mdl910P0LpiIrYcWcb+lshP2+/ZXI2zqVRdxtxgB/l8uxWAcSNkyku83l9F0riMDCl/ALUuBDCWvwMuOw==")
        Key.Exponent = Convert.FromBase64String("AQAB")

        Return Key
    End Function

    ''' <summary>
    ''' Overload for SystemSetting messages that returns the base Send result unchanged.
    ''' </summary>
    Public Function Send(ByVal o As FXMessageG.SystemSetting) As Boolean

        If Not MyBase.Send(o) Then Return False
        Return True

    End Function

End Class
