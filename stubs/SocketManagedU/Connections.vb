' Replacement for the maker's socket/message library SocketManagedU (outside code that can't be
' had): connections over TCP and the client process that connects, dispatches and reconnects.
' Written from the library's calls; EncryptOrNot is accepted and has no effect (see the README).
Imports System.Collections.Concurrent
Imports System.Net.Sockets
Imports System.Windows.Controls

''' <summary>A connected TCP socket.</summary>
Public Class Socket
    Friend ReadOnly Tcp As TcpClient

    Public Sub New(ByVal c As TcpClient)
        Tcp = c
        Tcp.NoDelay = True
    End Sub

    Public Sub Close()
        Tcp.Close()
    End Sub
End Class

Public Class InterfaceControlWrapper
    Public ReadOnly Control As Control

    Public Sub New(ByVal c As Control)
        Control = c
    End Sub
End Class

''' <summary>
''' One connection: each message travels as a frame (its length, then what the writer wrote).
''' Received messages are raised on the connection's own receiving thread.
''' </summary>
Public Class ConnectionManaged
    Public ReadOnly Group As UserMessageGroup
    Private ReadOnly Sock As Socket
    Private ReadOnly SendLock As New Object
    Private Ended As Integer

    Public Event ConnectionCutManuallyIF(ByVal sender As ConnectionManaged)
    Public Event ConnectionCutSuddenlyIF(ByVal sender As ConnectionManaged, ByVal e As Exception)
    Public Event MessageArrived(ByVal sender As ConnectionManaged, ByVal m As UserMessage)

    Public Sub New(ByVal s As Socket, ByVal g As UserMessageGroup)
        Sock = s
        Group = g
    End Sub

    Public Overridable Function GetMessageReader(ByVal s As Stream) As MessageReader
        Return New MessageReader(s)
    End Function

    Public Overridable Function GetMessageWriter(ByVal s As Stream) As MessageWriter
        Return New MessageWriter(s)
    End Function

    Public ReadOnly Property Connected() As Boolean
        Get
            Return Ended = 0
        End Get
    End Property

    ''' <summary>Safe from any thread; False when the connection is not up.</summary>
    Public Function Send(ByVal m As UserMessage) As Boolean
        If Ended <> 0 Then Return False
        Dim ms As New MemoryStream
        Dim w As MessageWriter = GetMessageWriter(ms)
        w.WriteMessage(m, Group.GetMessageID(m.GetType()))
        w.Flush()
        Try
            SyncLock SendLock
                Dim ns As NetworkStream = Sock.Tcp.GetStream()
                ns.Write(BitConverter.GetBytes(CInt(ms.Length)))
                ns.Write(ms.GetBuffer(), 0, CInt(ms.Length))
            End SyncLock
            Return True
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
            Return False
        End Try
    End Function

    ''' <summary>Starts receiving on a thread of its own.</summary>
    Public Sub Start()
        Dim t As New Thread(AddressOf ReceiveLoop)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub ReceiveLoop()
        Try
            Dim ns As NetworkStream = Sock.Tcp.GetStream()
            Dim head(3) As Byte
            Do
                ns.ReadExactly(head, 0, 4)
                Dim body(BitConverter.ToInt32(head, 0) - 1) As Byte
                ns.ReadExactly(body, 0, body.Length)
                Dim m As UserMessage
                Try
                    m = GetMessageReader(New MemoryStream(body)).ReadMessage(Group)
                Catch ex As Exception
                    Console.Error.WriteLine("Message dropped: " & ex.Message)
                    Continue Do
                End Try
                RaiseEvent MessageArrived(Me, m)
            Loop
        Catch ex As Exception
            Finish(ex)
        End Try
    End Sub

    ''' <summary>Closes the connection on purpose: ConnectionCutManuallyIF is raised.</summary>
    Public Sub Close()
        Finish(Nothing)
    End Sub

    Private Sub Finish(ByVal ex As Exception)
        If Interlocked.Exchange(Ended, 1) = 1 Then Return
        Sock.Close()
        If ex Is Nothing Then
            RaiseEvent ConnectionCutManuallyIF(Me)
        Else
            RaiseEvent ConnectionCutSuddenlyIF(Me, ex)
        End If
    End Sub
End Class

Public Class ClientConnection
    Inherits ConnectionManaged

    ''' <summary>The interface control and EncryptOrNot are accepted; ClientProcess dispatches to
    ''' the control itself and the transport is not encrypted.</summary>
    Public Sub New(ByVal s As Socket, ByVal c As Control, ByVal g As UserMessageGroup, ByVal EncryptOrNot As Boolean)
        MyBase.New(s, g)
    End Sub

    ''' <summary>The server's key for an encrypted transport; this replacement does not encrypt.</summary>
    Public Overridable Function ConstructPublicKey() As RSAPublicKey
        Return Nothing
    End Function
End Class

''' <summary>
''' Connects by itself once constructed, sends its group's signature and dispatches what arrives:
''' to a public PMthr(T) of the exact message type on the receiving thread, else to PM(T) on the
''' interface control's thread (directly when there is no control). Reconnects after a sudden cut
''' while IsDoReconnect is set.
''' </summary>
Public Class ClientProcess
    Public WithEvents S As ClientConnection
    Public IsDoReconnect As Boolean
    Private priIsReconnect As Boolean
    Private ReadOnly Addresses As String(), Port, FirstTry, ReconnectSecond As Integer
    Private ReadOnly TryAllIP As Boolean
    Private ReadOnly Wrapper As InterfaceControlWrapper
    Private ReadOnly Group As UserMessageGroup
    Private ReadOnly EncryptOrNot As Boolean
    Private Closing As Boolean
    Private Connections As Integer
    Private LastHeard As Date, TimedOut As Boolean
    Private ReadOnly Watch As Timer
    Private Shared ReadOnly Handlers As New ConcurrentDictionary(Of String, MethodInfo)

    Public Sub New(ByVal IPAddressString As String(), ByVal port As Integer, ByVal FirstTry As Integer, ByVal TryAllIP As Boolean, ByVal GetIPWebServer As String, ByVal ifc As InterfaceControlWrapper, ByVal g As UserMessageGroup, ByVal ReconnectSecond As Integer, ByVal EncryptOrNot As Boolean, ByVal KeepWatch As Boolean)
        ' GetIPWebServer names a web server that hands out addresses; it is not rebuilt here.
        Addresses = IPAddressString
        Me.Port = port
        Me.FirstTry = FirstTry
        Me.TryAllIP = TryAllIP
        Wrapper = ifc
        Group = g
        Me.ReconnectSecond = ReconnectSecond
        Me.EncryptOrNot = EncryptOrNot
        If KeepWatch Then Watch = New Timer(AddressOf CheckSilence, Nothing, SystemMessageGroup.TimePeriodMilliseconds, SystemMessageGroup.TimePeriodMilliseconds)
        ' The subclasses set their fields after MyBase.New: connect once they are done.
        StartConnecting(100)
    End Sub

    Public ReadOnly Property IsReconnect() As Boolean
        Get
            Return priIsReconnect
        End Get
    End Property

    Public Overridable Function ConstructClientConnection(ByVal s As Socket, ByVal c As Control) As ClientConnection
        Return New ClientConnection(s, c, Group, EncryptOrNot)
    End Function

    ''' <summary>Closes on purpose: ConnectionCutManuallyIF is raised and no reconnection follows.</summary>
    Public Sub CloseConnection()
        Closing = True
        If S IsNot Nothing Then S.Close()
    End Sub

    Private Sub StartConnecting(ByVal delay As Integer)
        Dim t As New Thread(Sub()
                                Thread.Sleep(delay)
                                Do Until Closing OrElse TryConnect() OrElse Not IsDoReconnect
                                    Thread.Sleep(ReconnectSecond * 1000)
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Function TryConnect() As Boolean
        Dim order As New List(Of String)
        If Addresses.Length = 0 Then Return False
        order.Add(Addresses(FirstTry Mod Addresses.Length))
        If TryAllIP Then order.AddRange(Addresses.Where(Function(a, i) i <> FirstTry Mod Addresses.Length))
        For Each a In order
            Dim tcp As New TcpClient
            Try
                tcp.Connect(a, Port)
            Catch ex As SocketException
                tcp.Dispose()
                Continue For
            End Try
            Dim c As ClientConnection = ConstructClientConnection(New Socket(tcp), If(Wrapper Is Nothing, Nothing, Wrapper.Control))
            priIsReconnect = Connections > 0
            Connections += 1
            LastHeard = Now
            TimedOut = False
            S = c
            If Closing Then
                c.Close()
                Return True
            End If
            c.Start()
            Dim v As New SystemMessageGroup.Version
            v.Signature = c.Group.Signature()
            c.Send(v)
            Return True
        Next
        Return False
    End Function

    Private Sub S_MessageArrived(ByVal sender As ConnectionManaged, ByVal m As UserMessage) Handles S.MessageArrived
        LastHeard = Now
        TimedOut = False
        Dispatch(m)
    End Sub

    Private Sub S_ConnectionCutSuddenly(ByVal sender As ConnectionManaged, ByVal e As Exception) Handles S.ConnectionCutSuddenlyIF
        If IsDoReconnect AndAlso Not Closing Then StartConnecting(ReconnectSecond * 1000)
    End Sub

    Private Sub CheckSilence(ByVal state As Object)
        If S Is Nothing OrElse Not S.Connected OrElse TimedOut Then Return
        If (Now - LastHeard).TotalMilliseconds > 3 * SystemMessageGroup.TimePeriodMilliseconds Then
            TimedOut = True
            Dispatch(New SystemMessageGroup.TimeOutOtherSide)
        End If
    End Sub

    Private Sub Dispatch(ByVal m As UserMessage)
        Dim mi As MethodInfo = FindHandler("PMthr", m.GetType())
        If mi IsNot Nothing Then
            Invoke(mi, m)
            Return
        End If
        mi = FindHandler("PM", m.GetType())
        If mi Is Nothing Then Return
        If Wrapper Is Nothing OrElse Wrapper.Control Is Nothing Then
            Invoke(mi, m)
        Else
            Wrapper.Control.BeginInvoke(Sub() Invoke(mi, m))
        End If
    End Sub

    ''' <summary>By reflection over the type and its bases: the subclasses' PM and Send shadow the
    ''' base overloads by name, so late binding would not find them.</summary>
    Private Function FindHandler(ByVal name As String, ByVal mt As Type) As MethodInfo
        Return Handlers.GetOrAdd(Me.GetType().AssemblyQualifiedName & "|" & name & "|" & mt.AssemblyQualifiedName,
            Function(k)
                Dim t As Type = Me.GetType()
                While t IsNot Nothing
                    For Each mi In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                        If mi.Name = name AndAlso mi.GetParameters().Length = 1 AndAlso mi.GetParameters()(0).ParameterType Is mt Then Return mi
                    Next
                    t = t.BaseType
                End While
                Return Nothing
            End Function)
    End Function

    Private Sub Invoke(ByVal mi As MethodInfo, ByVal m As UserMessage)
        Try
            mi.Invoke(Me, New Object() {m})
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(ex.InnerException)
        End Try
    End Sub
End Class
