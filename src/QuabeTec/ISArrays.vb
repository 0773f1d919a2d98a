Namespace QuabeTec
''' <summary>
''' A 1-based list: slot 0 is unused and elements run from 1 to Size(), as ISConcatAnd and ISError
''' store theirs.
''' </summary>
Public Class ISList(Of T)
    Protected totMember(0) As T
    Protected totEl As Integer = 0

    Public Function elements(ByVal i As Integer) As T
        Return totMember(i)
    End Function

    Public Function Size() As Integer
        Return totEl
    End Function

    Public Sub Add(ByVal b As T)
        totEl += 1
        ReDim Preserve totMember(totEl)
        totMember(totEl) = b
    End Sub
End Class

Public Class ISFieldArray
    Inherits ISList(Of ISField)
    Default Public ReadOnly Property Item(ByVal i As Integer) As ISField
        Get
            Return totMember(i)
        End Get
    End Property
End Class

Public Class ISTableArray
    Inherits ISList(Of ISTable)
    Default Public ReadOnly Property Item(ByVal i As Integer) As ISTable
        Get
            Return totMember(i)
        End Get
    End Property
End Class

Public Class ISSelectArray
    Inherits ISList(Of ISSelect)
    ''' <summary>A field is selected under its own alias and caption.</summary>
    Public Overloads Sub Add(ByVal f As ISField)
        Add(New ISSelect(f))
    End Sub

    Default Public ReadOnly Property Item(ByVal i As Integer) As ISSelect
        Get
            Return totMember(i)
        End Get
    End Property
End Class

Public Class ISExpressionArray
    Inherits ISList(Of ISExpression)
End Class

Public Class ISViewFieldArray
    Inherits ISList(Of ISViewField)
End Class

''' <summary>One flag per foreign table, in step with ISTable.ForeignTable.</summary>
Public Class ISTogetherDeleteOrNotArray
    Inherits ISList(Of Boolean)
End Class

Public Class ISStringArray
    Inherits ISList(Of String)
    ''' <summary>Appends an empty slot.</summary>
    Public Overloads Sub Add()
        Add(Nothing)
    End Sub

    Default Public Property Item(ByVal i As Integer) As String
        Get
            Return totMember(i)
        End Get
        Set(ByVal value As String)
            totMember(i) = value
        End Set
    End Property
End Class
End Namespace
