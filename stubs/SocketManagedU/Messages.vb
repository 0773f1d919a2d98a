' Replacement for the maker's socket/message library SocketManagedU (outside code that can't be
' had): messages, message groups and the reader and writer that carry them. Written from the
' library's calls; the transport is not encrypted (see the README).
Imports System.Security.Cryptography
Imports System.Text

''' <summary>A message: its public fields travel in declaration order.</summary>
Public Class UserMessage
End Class

''' <summary>
''' A set of messages, declared as nested UserMessage classes. A message's id is its position among
''' them in declaration order; system messages have negative ids of their own.
''' </summary>
Public Class UserMessageGroup
    Private myTypes As Type()

    Public Function MessageTypes() As Type()
        If myTypes Is Nothing Then myTypes = DeclaredMessages(Me.GetType())
        Return myTypes
    End Function

    Friend Shared Function DeclaredMessages(ByVal g As Type) As Type()
        Return g.GetNestedTypes(BindingFlags.Public).Where(Function(t) GetType(UserMessage).IsAssignableFrom(t)).OrderBy(Function(t) t.MetadataToken).ToArray()
    End Function

    Public Overridable Function GetMessageID(ByVal t As Type) As Integer
        Dim i As Integer
        If t.DeclaringType Is GetType(SystemMessageGroup) Then
            Return -1 - Array.IndexOf(SystemMessageGroup.Messages, t)
        End If
        i = Array.IndexOf(MessageTypes(), t)
        If i < 0 Then Throw New ArgumentException("Not a message of this group: " & t.Name)
        Return i
    End Function

    Public Function GetMessageType(ByVal id As Integer) As Type
        If id < 0 Then
            If -1 - id < SystemMessageGroup.Messages.Length Then Return SystemMessageGroup.Messages(-1 - id)
        ElseIf id < MessageTypes().Length Then
            Return MessageTypes()(id)
        End If
        Return Nothing
    End Function

    ''' <summary>The layout of the group (messages, fields and their types) as a hash: the version the
    ''' two sides compare.</summary>
    Public Function Signature() As String
        Dim sb As New StringBuilder
        For Each t In MessageTypes()
            sb.Append(t.Name).Append("(")
            For Each f In MessageWriter.FieldsOf(t)
                sb.Append(f.Name).Append(":").Append(f.FieldType.Name).Append(",")
            Next
            sb.Append(")")
        Next
        Return Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(sb.ToString())))
    End Function
End Class

Public Class SystemMessageGroup
    Inherits UserMessageGroup
    ''' <summary>The period at which a server sends TimeMessage; a client that hears nothing for
    ''' three periods dispatches TimeOutOtherSide.</summary>
    Public Const TimePeriodMilliseconds As Integer = 1000

    Friend Shared ReadOnly Messages As Type() = DeclaredMessages(GetType(SystemMessageGroup))

    ''' <summary>Sent by the client first: the signature of its message group.</summary>
    Public Class Version
        Inherits UserMessage
        Public Signature As String
    End Class
    Public Class CorrectVersion
        Inherits UserMessage
    End Class
    Public Class WrongVersion
        Inherits UserMessage
    End Class
    Public Class TimeMessage
        Inherits UserMessage
        Public ServerTime As Date
    End Class
    ''' <summary>Never sent: dispatched by the client when the server falls silent.</summary>
    Public Class TimeOutOtherSide
        Inherits UserMessage
    End Class
End Class

Public Class RSAPublicKey
    Public Modulus As Byte()
    Public Exponent As Byte()
End Class

''' <summary>Writes a message as its id, then for each public field a presence flag and the value,
''' through the most specific Write overload of the writer's runtime type.</summary>
Public Class MessageWriter
    Inherits BinaryWriter

    Public Sub New(ByVal s As Stream)
        MyBase.New(s, Encoding.UTF8, True)
    End Sub

    Friend Shared Function FieldsOf(ByVal t As Type) As FieldInfo()
        Return t.GetFields(BindingFlags.Public Or BindingFlags.Instance).OrderBy(Function(f) f.MetadataToken).ToArray()
    End Function

    Public Overrides Sub Write(ByVal value As String)
        MyBase.Write(value IsNot Nothing)
        If value IsNot Nothing Then MyBase.Write(value)
    End Sub

    Public Sub WriteMessage(ByVal m As UserMessage, ByVal id As Integer)
        Write(id)
        For Each f In FieldsOf(m.GetType())
            WriteValue(f.GetValue(m), f.FieldType)
        Next
    End Sub

    ''' <summary>A presence flag, then the value as its declared type t.</summary>
    Public Sub WriteValue(ByVal v As Object, ByVal t As Type)
        Write(v IsNot Nothing)
        If v Is Nothing Then Return
        If t Is GetType(Object) Then
            t = v.GetType()
            Write(t.AssemblyQualifiedName)
        End If
        If t.IsEnum Then
            Write(Convert.ToInt64(v))
        ElseIf t Is GetType(Date) Then
            Write(CDate(v).ToBinary())
        ElseIf t Is GetType(DBNull) Then
        ElseIf t Is GetType(Byte()) Then
            Write(CType(v, Byte()).Length)
            Write(CType(v, Byte()))
        ElseIf t.IsArray Then
            Dim a As Array = v
            Write(a.Length)
            For Each e In a
                WriteValue(e, t.GetElementType())
            Next
        ElseIf t Is GetType(DataTable) Then
            WriteTable(v)
        Else
            Dim best As MethodInfo = Nothing
            For Each mi In Me.GetType().GetMethods(BindingFlags.Public Or BindingFlags.Instance)
                If mi.Name <> "Write" OrElse mi.GetParameters().Length <> 1 Then Continue For
                Dim p As Type = mi.GetParameters()(0).ParameterType
                If p.IsAssignableFrom(v.GetType()) AndAlso (best Is Nothing OrElse best.GetParameters()(0).ParameterType.IsAssignableFrom(p)) Then best = mi
            Next
            If best Is Nothing Then Throw New NotSupportedException("Cannot write " & t.Name)
            best.Invoke(Me, New Object() {v})
        End If
    End Sub

    Private Sub WriteTable(ByVal dt As DataTable)
        Write(dt.TableName)
        Write(dt.Columns.Count)
        For Each c As DataColumn In dt.Columns
            Write(c.ColumnName)
            Write(c.DataType.AssemblyQualifiedName)
        Next
        Write(dt.Rows.Count)
        For Each r As DataRow In dt.Rows
            For Each c As DataColumn In dt.Columns
                WriteValue(If(r(c) Is DBNull.Value, Nothing, r(c)), c.DataType)
            Next
        Next
    End Sub
End Class

''' <summary>Reads back what MessageWriter wrote, by the declared types.</summary>
Public Class MessageReader
    Inherits BinaryReader

    Public Sub New(ByVal s As Stream)
        MyBase.New(s, Encoding.UTF8, True)
    End Sub

    Public Overrides Function ReadString() As String
        If Not ReadBoolean() Then Return Nothing
        Return MyBase.ReadString()
    End Function

    Public Function ReadMessage(ByVal g As UserMessageGroup) As UserMessage
        Dim t As Type = g.GetMessageType(ReadInt32())
        If t Is Nothing Then Throw New InvalidDataException("Unknown message id")
        Dim m As UserMessage = Activator.CreateInstance(t)
        For Each f In MessageWriter.FieldsOf(t)
            f.SetValue(m, ReadValue(f.FieldType))
        Next
        Return m
    End Function

    Public Function ReadValue(ByVal t As Type) As Object
        If Not ReadBoolean() Then Return Nothing
        If t Is GetType(Object) Then t = Type.GetType(ReadString(), True)
        Return Read(t)
    End Function

    Public Overridable Overloads Function Read(ByVal t As Type) As Object
        If t Is GetType(String) Then Return ReadString()
        If t Is GetType(Boolean) Then Return ReadBoolean()
        If t Is GetType(Byte) Then Return ReadByte()
        If t Is GetType(Short) Then Return ReadInt16()
        If t Is GetType(Integer) Then Return ReadInt32()
        If t Is GetType(Long) Then Return ReadInt64()
        If t Is GetType(SByte) Then Return ReadSByte()
        If t Is GetType(UShort) Then Return ReadUInt16()
        If t Is GetType(UInteger) Then Return ReadUInt32()
        If t Is GetType(ULong) Then Return ReadUInt64()
        If t Is GetType(Single) Then Return ReadSingle()
        If t Is GetType(Double) Then Return ReadDouble()
        If t Is GetType(Decimal) Then Return ReadDecimal()
        If t Is GetType(Date) Then Return Date.FromBinary(ReadInt64())
        If t Is GetType(DBNull) Then Return DBNull.Value
        If t.IsEnum Then Return [Enum].ToObject(t, ReadInt64())
        If t Is GetType(Byte()) Then Return ReadBytes(ReadInt32())
        If t.IsArray Then
            Dim a As Array = Array.CreateInstance(t.GetElementType(), ReadInt32())
            For i = 0 To a.Length - 1
                a.SetValue(ReadValue(t.GetElementType()), i)
            Next
            Return a
        End If
        If t Is GetType(DataTable) Then
            Dim dt As New DataTable(ReadString())
            Dim n As Integer = ReadInt32()
            For i = 1 To n
                dt.Columns.Add(ReadString(), Type.GetType(ReadString(), True))
            Next
            n = ReadInt32()
            For i = 1 To n
                Dim r As DataRow = dt.NewRow()
                For Each c As DataColumn In dt.Columns
                    Dim v As Object = ReadValue(c.DataType)
                    r(c) = If(v Is Nothing, DBNull.Value, v)
                Next
                dt.Rows.Add(r)
            Next
            Return dt
        End If
        Throw New NotSupportedException("Cannot read " & t.Name)
    End Function
End Class
