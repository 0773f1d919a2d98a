' Combines two expressions into one, rendered as "(a+b)" with its type taken from the first
' operand. Its field lists join those of both operands, with a's entries before b's.
Namespace QuabeTec
Public Class ISTwoParameterExpression
    Inherits ISExpression
#Region "Shared Fields"
#End Region
#Region "Properties"
    '@begin_replace_sentence
    Protected a As ISExpression
    Protected b As ISExpression
#End Region
#Region "Behaviors"
    '@begin_replace_sentence
    Public ReadOnly Property getA() As ISExpression
        Get
            Return Me.a
        End Get
    End Property

    '@begin_replace_sentence
    Public ReadOnly Property getB() As ISExpression
        Get
            Return Me.b
        End Get
    End Property

    '@begin_replace_sentence
    '@begin_argument_name a1
    '@begin_argument_documentation_ignore a1
    Public Sub New(ByVal a1 As ISExpression, ByVal b1 As ISExpression)
        MyBase.New()
        If Not a1.CompareType(b1) Then
            Throw New System.Exception("Incorrect Data Type")
        End If
        Me.a = a1
        Me.b = b1
        ' Only a1's type is kept; b1's type has no effect on ExpressionType.
        MyBase.mytype = a1.ExpressionType
    End Sub
    '@begin_replace_sentence
    Public Overrides Function ConstructFieldList() As ISFieldArray
        ConstructFieldList = Nothing
        Dim ListA As ISFieldArray
        Dim ListB As ISFieldArray
        Dim Result As New ISFieldArray()
        Dim i As Integer
        ListA = Me.a.ConstructFieldList()
        ListB = Me.b.ConstructFieldList()
        ' Elements are read from index 1 to Size. A field used by both operands appears twice in
        ' the result.
        For i = 1 To ListA.Size()
            Result.Add(ListA.elements(i))
        Next
        For i = 1 To ListB.Size()
            Result.Add(ListB.elements(i))
        Next
        ConstructFieldList = Result
    End Function
    '@begin_replace_sentence
    Public Overrides Function ConstructViewFieldList() As ISViewFieldArray
        ConstructViewFieldList = Nothing
        Dim ListA As ISViewFieldArray
        Dim ListB As ISViewFieldArray
        Dim Result As New ISViewFieldArray
        Dim i As Integer
        ListA = Me.a.ConstructViewFieldList()
        ListB = Me.b.ConstructViewFieldList()
        For i = 1 To ListA.Size()
            Result.Add(ListA.elements(i))
        Next
        For i = 1 To ListB.Size()
            Result.Add(ListB.elements(i))
        Next
        ConstructViewFieldList = Result
    End Function
    '@begin_replace_sentence
    Public Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Generate = Nothing
        ' Each operand generates its own text and sets its own Invalid flag; this override leaves
        ' its own flag untouched. For example, a field T.Price and the constant 5 give
        ' "(T.Price+5)".
        Generate = "(" & a.Generate(DBVersion) & "+" & b.Generate(DBVersion) & ")"
    End Function
#End Region
End Class
End Namespace
