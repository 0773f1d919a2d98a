Namespace QuabeTec
''' <summary>A column of a view: selected from the view under its Name.</summary>
Public Class ISViewField
    Public mytype As basetype
    Public ParentView As ISView
    Public Name As String
    Public [Alias] As String
    Public Caption As String

    Public Sub New(ByVal v As ISView, ByVal n As String, ByVal c As String, ByVal t As basetype)
        ParentView = v
        Name = n
        [Alias] = n
        Caption = c
        mytype = t
    End Sub
End Class

''' <summary>
''' A named query used as a table: over an ISTable query (its SQL is PublicModule.QueryString for
''' the root table of its selects), or built later by a subclass such as ISUnion. Each select
''' becomes a view field named by the select's alias.
''' </summary>
Public Class ISView
    Public [Alias] As String
    Public ViewFields As New ISViewFieldArray
    Private RootTable As ISTable
    Private Selects As ISSelectArray
    Private Where As ISExpression

    Public Sub New(ByVal name As String)
        [Alias] = name
    End Sub

    Public Sub New(ByVal name As String, ByVal s As ISSelectArray, ByVal w As ISExpression)
        Me.New(name)
        Selects = s
        Where = w
        For i As Integer = 1 To s.Size
            If RootTable Is Nothing AndAlso s(i).SelectPart.ConstructFieldList().Size > 0 Then
                RootTable = s(i).SelectPart.ConstructFieldList().elements(1).FindTopMostParent()
            End If
            ViewFields.Add(New ISViewField(Me, s(i).Alias, s(i).Caption, s(i).SelectPart.ExpressionType))
        Next
        If RootTable Is Nothing Then Throw New Exception("you must input at least one select that include an ISField!")
    End Sub

    Public Overridable Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Return QueryString(DBVersion, RootTable, Selects, Where, Nothing, Nothing, False)
    End Function

    Default Public ReadOnly Property Item(ByVal [Alias] As String) As ISViewField
        Get
            For i As Integer = 1 To ViewFields.Size
                If ViewFields.elements(i).Alias = [Alias] Then Return ViewFields.elements(i)
            Next
            Return Nothing
        End Get
    End Property
End Class

''' <summary>The union of views; its fields are those of the first view.</summary>
Public Class ISUnion
    Inherits ISView
    Private Views As New List(Of ISView)

    Public Sub New(ByVal name As String)
        MyBase.New(name)
    End Sub

    Public Sub Add(ByVal v As ISView)
        If Views.Count = 0 Then
            For i As Integer = 1 To v.ViewFields.Size
                ViewFields.Add(New ISViewField(Me, v.ViewFields.elements(i).Name, v.ViewFields.elements(i).Caption, v.ViewFields.elements(i).mytype))
            Next
        End If
        Views.Add(v)
    End Sub

    Public Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Return String.Join(" union ", Views.Select(Function(v) v.Generate(DBVersion)))
    End Function
End Class
End Namespace
