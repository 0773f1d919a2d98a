Imports System.IO
Imports System.Collections.Generic
Imports SocketManagedU
Imports FXClientUDLL.QuabeTec

''' <summary>
''' Serializes IS expression trees, select lists and field references onto the stream using the base
''' writer's primitive Write overloads. Each expression starts with its one-byte type id, followed
''' by the payload for its kind; MessageReaderIS reads these back in the same order.
''' </summary>
Public Class MessageWriterIS
Inherits MessageWriter


    Private MyISystem As ISystem


    Sub New(ByVal s As Stream, ByVal myis As ISystem)
        MyBase.New(s)

        MyISystem = myis
    End Sub

    ''' <summary>
    ''' Writes the type id, then the payload for the node, calling this overload again for each
    ''' child expression. The checks are separate Ifs, not ElseIf, so a type matching several of
    ''' them gets every matching payload in this order. For example, an ISOperator writes A, B, then
    ''' its boolean type and empty flag.
    ''' </summary>
    Public Overloads Sub Write(ByVal e As ISExpression)
        Me.Write(Me.GetExpressionID(e))
        ' This is an exact type match, so only plain constant or field nodes take this branch and
        ' subclasses skip it. The constant payload is the cfv, the type as Int32, the constant
        ' text, then the like flag.
        If e.GetType Is GetType(ISExpression) Then
            Me.Write(e.getCFV)
            If e.getCFV = ConstantFieldValue.UseConstant Then
                Me.Write(CInt(e.ExpressionType))
                Me.Write(e.getConstant)
                Me.Write(e.getLikeIfString)
            End If
            If e.getCFV = ConstantFieldValue.UseConstantDefaultValue Then
                Me.Write(e.getField)
            End If
            If e.getCFV = ConstantFieldValue.UseViewField Then
                Throw New Exception("Not Support this type")
            End If
        End If
        If TypeOf e Is ISTwoParameterExpression Then
            Dim p2 As ISTwoParameterExpression = e
            Me.Write(p2.getA)
            Me.Write(p2.getB)

            If TypeOf e Is ISOperator Then
                Dim p3 As ISOperator = e
                Me.Write(CInt(p3.getBooleanType))
                Me.Write(p3.getEmptyAsNotFiltrate)
            End If
        End If

        If TypeOf e Is ISOneParameterExpression Then
            Dim p1 As ISOneParameterExpression = e
            Me.Write(p1.getA)
            If TypeOf p1 Is ISRound Then
                Dim p2 As ISRound = e
                Me.Write(p2.getD)
            End If
        End If

        If TypeOf e Is ISIIF Then
            Dim p3 As ISIIF = e
            Me.Write(p3.getTF)
            Me.Write(p3.getA)
            Me.Write(p3.getB)
        End If

        If TypeOf e Is ISDateAdd Then
            Dim p3 As ISDateAdd = e
            Me.Write(CInt(p3.getTF))
            Me.Write(p3.getA)
            Me.Write(p3.getB)
        End If

        ' The count goes first so the reader knows how many nested records follow. An AND of two
        ' conditions writes 2, then two complete expression records, each starting with its own
        ' id.
        If TypeOf e Is ISConcatAnd Then
            Dim p3 As ISConcatAnd = e
            Me.Write(p3.Size)
            For i = 1 To p3.Size
                Me.Write(p3.elements(i))
            Next
        End If

        If TypeOf e Is ISConcatOr Then
            Dim p3 As ISConcatOr = e
            Me.Write(p3.Size)
            For i = 1 To p3.Size
                Me.Write(p3.elements(i))
            Next
        End If

        ' getString is a zero-based array, unlike the 1-based elements collections used elsewhere
        ' in this class.
        If TypeOf e Is ISInSet Then
            Dim p3 As ISInSet = e
            Me.Write(p3.getE)
            Me.Write(p3.getString.Length)
            For i = 0 To p3.getString.Length - 1
                Me.Write(p3.getString(i))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Each entry is written as expression, alias, caption; ReadISSelectArray passes them to the
    ''' ISSelect constructor in that order.
    ''' </summary>
    Public Overloads Sub Write(ByVal S As ISSelectArray)
        Me.Write(S.Size)
        For i = 1 To S.Size
            Me.Write(S.elements(i).SelectPart)
            Me.Write(S.elements(i).Alias)
            Me.Write(S.elements(i).Caption)

        Next
    End Sub

    Public Overloads Sub Write(ByVal e As ISExpressionArray)
        Me.Write(e.Size)
        For i = 1 To e.Size
            Me.Write(e.elements(i))
        Next
    End Sub

    ''' <summary>
    ''' A field is sent by reference, as the name of its top-most parent and its alias. ReadISField
    ''' finds the same field again in the reading side's tables.
    ''' </summary>
    Public Overloads Sub Write(ByVal f As ISField)
        Me.Write(CTC(f.FindTopMostParent).Name)
        Me.Write(f.Alias)
    End Sub

    ''' <summary>
    ''' The id is the position of the exact runtime type in FXMessageG.ExT, so both ends depend on
    ''' the same table order. A type at position 3 is sent as byte 3, and a type not listed throws.
    ''' </summary>
    Public Function GetExpressionID(ByVal e As ISExpression) As Byte
        For i As Byte = 0 To FXMessageG.ExT.Length - 1
            If FXMessageG.ExT(i) Is e.GetType Then
                Return i
            End If
        Next
        Throw New Exception("Not Support this Type")
    End Function
End Class

Public Class MessageReaderIS
    Inherits MessageReader

    ''' <summary>
    ''' ReadISField resolves field references against this system's table list.
    ''' </summary>
    Private MyISystem As ISystem

    Sub New(ByVal s As Stream, ByVal myis As ISystem)
        MyBase.New(s)
        MyISystem = myis
    End Sub

    Public Function ReadISSelectArray() As ISSelectArray
        Dim ac As New ISSelectArray
        Dim n As Integer = Me.ReadInt32
        For i = 1 To n
            ac.Add(New ISSelect(Me.ReadISExpression, Me.ReadString, Me.ReadString))
        Next
        Return ac
    End Function

    ''' <summary>
    ''' Reads the id, rejects values past the table end, then rebuilds the node for that kind,
    ''' reading child expressions recursively first. An ISOperator is read as id, A, B, Int32
    ''' operator type, then Boolean.
    ''' </summary>
    Public Function ReadISExpression() As ISExpression
        Dim b0 As Byte = Me.ReadByte
        If b0 >= FXMessageG.ExT.Length Then Throw New Exception("not support expression type")
        Dim t As Type = FXMessageG.ExT(b0)
        Dim input() As Object

        If t Is GetType(ISExpression) Then
            Dim cfv As Integer = Me.ReadInt32
            If cfv = ConstantFieldValue.UseConstant Then
                Dim c As basetype = Me.ReadInt32
                Dim ct As String = Me.ReadString
                Dim l As Boolean = Me.ReadBoolean
                ' The wire order is type then text, but the constructor arguments take the text
                ' first and the type second.
                input = New Object() {ct, c, l}
            End If
            If cfv = ConstantFieldValue.UseConstantDefaultValue Then
                Dim c As ISField = Me.ReadISField
                input = New Object() {c}
            End If
            If cfv = ConstantFieldValue.UseViewField Then
                Throw New Exception("Not Support this type")
            End If
            ' With CreateInstance, InvokeMember chooses a constructor by the types of the values
            ' in input rather than by the member name.
            Return t.InvokeMember("Constructor", Reflection.BindingFlags.CreateInstance, Nothing, Nothing, input)
        End If

        ' BaseType gives only the direct parent, so only types deriving directly from
        ' ISTwoParameterExpression take this path.
        If t.BaseType() Is GetType(ISTwoParameterExpression) Then
            If t Is GetType(ISOperator) Then
                input = New Object() {Me.ReadISExpression, Me.ReadISExpression, CType(Me.ReadInt32, OperatorType), Me.ReadBoolean}
            Else
                input = New Object() {Me.ReadISExpression, Me.ReadISExpression}
            End If
            Return t.InvokeMember("Constructor", Reflection.BindingFlags.CreateInstance, Nothing, Nothing, input)
        End If

        If t.BaseType() Is GetType(ISOneParameterExpression) Then
            If t Is GetType(ISRound) Then
                input = New Object() {Me.ReadISExpression, Me.ReadInt32}
            Else
                input = New Object() {Me.ReadISExpression}
            End If
            Return t.InvokeMember("Constructor", Reflection.BindingFlags.CreateInstance, Nothing, Nothing, input)
        End If

        If t Is GetType(ISIIF) Then
            Return New ISIIF(Me.ReadISExpression, Me.ReadISExpression, Me.ReadISExpression)
        End If

        If t Is GetType(ISDateAdd) Then
            Return New ISDateAdd(Me.ReadInt32, Me.ReadISExpression, Me.ReadISExpression)
        End If

        ' A count of zero or less yields an empty concatenation, because the loop body never runs.
        If t Is GetType(ISConcatAnd) Then
            Dim n As Integer = Me.ReadInt32
            Dim ac As New ISConcatAnd
            For i = 1 To n
                ac.Add(Me.ReadISExpression)
            Next
            Return ac
        End If

        If t Is GetType(ISConcatOr) Then
            Dim n As Integer = Me.ReadInt32
            Dim ac As New ISConcatOr
            For i = 1 To n
                ac.Add(Me.ReadISExpression)
            Next
            Return ac
        End If

        If t Is GetType(ISInSet) Then
            Dim e As ISExpression = Me.ReadISExpression
            Dim n As Integer = Me.ReadInt32
            ' A negative count is rejected here before building the list, while the other counted
            ' readers just produce an empty result.
            If n < 0 Then Throw New Exception("invalid set size")
            Dim s0 As New List(Of String)

            For i = 0 To n - 1
                s0.Add(Me.ReadString)
            Next
            Return New ISInSet(e, s0.ToArray())
        End If

        Throw New Exception("Not support datatype " & t.Name)
    End Function

    Public Function ReadISExpressionArray() As ISExpressionArray
        Dim ac As New ISExpressionArray
        Dim n As Integer = Me.ReadInt32
        For i = 1 To n
            ac.Add(Me.ReadISExpression)
        Next
        Return ac
    End Function

    ''' <summary>
    ''' Searches each table whose name matches, returning the first field in it with the given
    ''' alias. If several tables share the name, later ones are still searched when an earlier one
    ''' lacks the alias; if nothing matches, it throws.
    ''' </summary>
    Public Function ReadISField() As ISField
        Dim tablename As String = Me.ReadString
        Dim fieldalias As String = Me.ReadString
        For i = 1 To MyISystem.myTables.Size
            If CTC(MyISystem.myTables.elements(i)).Name = tablename Then
                For k = 1 To CTC(MyISystem.myTables.elements(i)).AllFields.Size
                    If CTC(MyISystem.myTables.elements(i)).AllFields.elements(k).Alias = fieldalias Then
                        Return CTC(MyISystem.myTables.elements(i)).AllFields.elements(k)
                    End If
                Next
            End If
        Next
        Throw New Exception("Fields Not Found: Table:" & tablename & ",field alias" & fieldalias)
    End Function

    ''' <summary>
    ''' Routes the three IS container and expression types to their readers; every other type,
    ''' ISField included, falls through to the base reader.
    ''' </summary>
    Public Overrides Function Read(ByVal tp As System.Type) As Object
        If tp Is GetType(ISSelectArray) Then
            Return Me.ReadISSelectArray
        End If
        If tp Is GetType(ISExpression) Then
            Return Me.ReadISExpression
        End If
        If tp Is GetType(ISExpressionArray) Then
            Return Me.ReadISExpressionArray
        End If
        Return MyBase.Read(tp)
    End Function

End Class
