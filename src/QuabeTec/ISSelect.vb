Namespace QuabeTec
'@Class ISSelect
Public Class ISSelect
#Region "Properties"
    ''' <summary>
    ''' One output column: the expression plus the alias it is selected as and the caption shown for
    ''' it.
    ''' </summary>
    Private mySelectPart As ISExpression
    '@begin_replace_sentence
    Private PriCaption As String
    '@begin_replace_sentence
    Private PriMyAlias As String
    '@begin_replace_sentence
    Public ReadOnly Property SelectPart() As ISExpression
        Get
            Return mySelectPart
        End Get
    End Property
    '@begin_replace_sentence
    Public Property Caption() As String
        Get
            Return PriCaption
        End Get
        Set(ByVal Value As String)
            PriCaption = Value
        End Set
    End Property
    '@begin_replace_sentence
    Public ReadOnly Property [Alias]() As String
        Get
            Return PriMyAlias
        End Get
    End Property
    '@begin_replace_sentence
    '@begin_argument_name myAlias
    Public Sub New(ByVal a As ISExpression, ByVal MyAlias As String, ByVal MyCaption As String)
        mySelectPart = a
        PriMyAlias = MyAlias
        PriCaption = MyCaption
    End Sub
    '@begin_replace_sentence
    Public Sub New(ByVal a As ISField)
        ' The column takes its alias and caption from the field itself.
        Me.New(New ISExpression(a), a.Alias, a.Caption)
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    ''' <summary>
    ''' when and field is ViewField, this is how to constructor a ISSelect
    ''' </summary>
    ''' <param name="a"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal a As ISViewField)
        ' The column takes its alias and caption from the view field, as the field constructor
        ' does.
        Me.New(New ISExpression(a), a.Alias, a.Caption)
    End Sub
#End Region
End Class
'@end_Class ISSelect
End Namespace
