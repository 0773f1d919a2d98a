' Helper functions that turn plain .NET values, fields and existing expressions into ISExpression
' trees. Every builder first runs each argument through CheckExpressionType, which wraps a
' supported value or passes an ISExpression through; if that gives Nothing, the builder throws an
' Exception naming the bad argument. Arithmetic, logical, like and concatenation builders use
' BinaryOperator unchanged. Comparisons use BinaryOperatorBooleanOutput, which can drop a
' comparison against an empty value and gives a string literal the type of the field it is
' compared with.
Namespace QuabeTec
    Public Module ISFastExp
        ''' <summary>
        ''' Appended to the argument name (p1, p2, bool and so on) in every conversion error, so the
        ''' message reads "p1 type error,...".
        ''' </summary>
        Public ErrorMessage As String = " type error,Only integer,long,decimal,string,boolean date, isfield and isviewfield is supported"

        ''' <summary>
        ''' Exact type tests, checked in order. A Short, Double or Single matches none of them and
        ''' gives Nothing, as does a Nothing argument, because TypeOf is False for it. An
        ''' ISExpression is returned as the same object.
        ''' </summary>
        Public Function CheckExpressionType(ByVal o As Object) As ISExpression
            If TypeOf o Is Integer Then
                Return New ISExpression(CType(o, Integer))
            ElseIf TypeOf o Is Long Then
                Return New ISExpression(CType(o, Long))
            ElseIf TypeOf o Is Decimal Then
                Return New ISExpression(CType(o, Decimal))
            ElseIf TypeOf o Is String Then
                Return New ISExpression(CType(o, String), False)
            ElseIf TypeOf o Is Boolean Then
                Return New ISExpression(CType(o, Boolean))
            ElseIf TypeOf o Is Date Then
                Return New ISExpression(CType(o, Date))
            ElseIf TypeOf o Is ISField Then
                Return New ISExpression(CType(o, ISField))
            ElseIf TypeOf o Is ISViewField Then
                Return New ISExpression(CType(o, ISViewField))
            ElseIf TypeOf o Is ISExpression Then
                Return CType(o, ISExpression)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Both sides are converted before either is checked, so when both arguments are bad the
        ''' message names p1.
        ''' </summary>
        Public Function BinaryOperator(ByVal p1 As Object, ByVal p2 As Object, ByVal t As OperatorType) As ISOperator
            Dim e1 As ISExpression = CheckExpressionType(p1)
            Dim e2 As ISExpression = CheckExpressionType(p2)
            If e1 Is Nothing Then
                Throw New Exception("p1" & ErrorMessage)
            End If
            If e2 Is Nothing Then
                Throw New Exception("p2" & ErrorMessage)
            End If
            Return New ISOperator(e1, e2, t, False)
        End Function

        ''' <summary>
        ''' With EmptyOrNothingAsNotFiltrate set, a Nothing or empty-string side makes the function
        ''' return the constant test 0 = 0 instead of the requested comparison, so the condition no
        ''' longer depends on the other side. For example, Equal(nameField, "", True) gives 0 = 0,
        ''' while Equal(nameField, "abc", True) carries on below.
        ''' </summary>
        Public Function BinaryOperatorBooleanOutput(ByVal p1 As Object, ByVal p2 As Object, ByVal t As OperatorType, ByVal EmptyOrNothingAsNotFiltrate As Boolean) As ISOperator
            If EmptyOrNothingAsNotFiltrate = True Then
                If p1 Is Nothing Then
                    Return New ISOperator(New ISExpression(0), New ISExpression(0), OperatorType.Equal, False)
                End If
                If p2 Is Nothing Then
                    Return New ISOperator(New ISExpression(0), New ISExpression(0), OperatorType.Equal, False)
                End If
                If TypeOf p1 Is String AndAlso p1 = "" Then
                    Return New ISOperator(New ISExpression(0), New ISExpression(0), OperatorType.Equal, False)
                End If
                If TypeOf p2 Is String AndAlso p2 = "" Then
                    Return New ISOperator(New ISExpression(0), New ISExpression(0), OperatorType.Equal, False)
                End If
                ' Reached only when both sides are present and non-empty. With the flag set, at
                ' least one side must be a string, so Greater(5, 6, True) throws here while
                ' Greater(5, 6) carries on.
                If (Not (TypeOf p1 Is String)) And (Not (TypeOf p2 Is String)) Then
                    Throw New Exception("You cannot not EmptyOrNothingAsNotFiltrate if both p1 and p2 are not string")
                End If
            End If

            ' A string operand takes its ExpressionType from the other side when that side is a
            ' field or expression, so the literal is built with the same type as what it is compared
            ' with. A string compared with a plain value goes through the conversion at the end.
            If TypeOf p1 Is String AndAlso (TypeOf p2 Is ISExpression Or TypeOf p2 Is ISField Or TypeOf p2 Is ISViewField) Then
                ' For example, Equal("10", priceField) wraps priceField as e2 and builds "10" as
                ' e1 with e2's ExpressionType, keeping the literal on the left where it was given.
                Dim e1 As ISExpression = Nothing
                Dim e2 As ISExpression = Nothing
                Dim s As String = CType(p1, String)
                If TypeOf p2 Is ISExpression Then
                    e2 = CType(p2, ISExpression)
                    e1 = New ISExpression(s, e2.ExpressionType, False)
                End If
                If TypeOf p2 Is ISField Then
                    e2 = New ISExpression(CType(p2, ISField))
                    e1 = New ISExpression(s, e2.ExpressionType, False)
                End If
                If TypeOf p2 Is ISViewField Then
                    e2 = New ISExpression(CType(p2, ISViewField))
                    e1 = New ISExpression(s, e2.ExpressionType, False)
                End If
                Return New ISOperator(e1, e2, t, False)
            End If

            ' Mirror of the branch above, with the field on the left and the string on the right.
            ' Operand order is kept, which matters for Greater and Smaller.
            If TypeOf p2 Is String AndAlso (TypeOf p1 Is ISExpression Or TypeOf p1 Is ISField Or TypeOf p1 Is ISViewField) Then
                Dim e1 As ISExpression = Nothing
                Dim e2 As ISExpression = Nothing
                Dim s As String = CType(p2, String)
                If TypeOf p1 Is ISExpression Then
                    e1 = CType(p1, ISExpression)
                    e2 = New ISExpression(s, e1.ExpressionType, False)
                End If
                If TypeOf p1 Is ISField Then
                    e1 = New ISExpression(CType(p1, ISField))
                    e2 = New ISExpression(s, e1.ExpressionType, False)
                End If
                If TypeOf p1 Is ISViewField Then
                    e1 = New ISExpression(CType(p1, ISViewField))
                    e2 = New ISExpression(s, e1.ExpressionType, False)
                End If
                Return New ISOperator(e1, e2, t, False)
            End If

            ' Plain values, strings among them, go through the same conversion used by the
            ' arithmetic builders.
            Dim ee1 As ISExpression = CheckExpressionType(p1)
            Dim ee2 As ISExpression = CheckExpressionType(p2)
            ' Equal("a", "b") ends up here, because neither typed branch applies when both sides
            ' are strings; each string then gets the plain two-argument string constructor.
            If ee1 Is Nothing Then
                Throw New Exception("p1" & ErrorMessage)
            End If
            If ee2 Is Nothing Then
                Throw New Exception("p2" & ErrorMessage)
            End If
            Return New ISOperator(ee1, ee2, t, False)
        End Function

        ''' <summary>
        ''' Arithmetic builders do not adapt a string literal to the other side's type, so a string
        ''' here becomes a plain string expression.
        ''' </summary>
        Public Function Plus(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.PlusOperator)
        End Function

        Public Function Minus(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.MinusOperator)
        End Function

        Public Function Times(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.TimesOperator)
        End Function

        Public Function Divide(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.DivideOperator)
        End Function

        ''' <summary>
        ''' Comparison builders keep every comparison by default. Passing True turns an empty or
        ''' Nothing operand into the constant 0 = 0 test.
        ''' </summary>
        Public Function Equal(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.Equal, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function NotEqual(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.NotEqual, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function Greater(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.Greater, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function Smaller(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.Smaller, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function GreaterOrEqual(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.GreaterOrEqual, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function SmallerOrEqual(ByVal p1 As Object, ByVal p2 As Object, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False) As ISOperator
            Return BinaryOperatorBooleanOutput(p1, p2, OperatorType.SmallerOrEqual, EmptyOrNothingAsNotFiltrate)
        End Function

        Public Function AndOperator(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.AndOperator)
        End Function

        Public Function OrOperator(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.OrOperator)
        End Function

        ''' <summary>
        ''' Like operators also take the plain conversion path, so a pattern string is not typed
        ''' from the field it is matched against.
        ''' </summary>
        Public Function LikeOperator(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.LikeOperator)
        End Function

        Public Function AutoLikeOperator(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.AutoLikeOperator)
        End Function

        Public Function StringConcatOperator(ByVal p1 As Object, ByVal p2 As Object) As ISOperator
            Return BinaryOperator(p1, p2, OperatorType.StringConcatOperator)
        End Function

        ''' <summary>
        ''' Returns the converted expression itself, not a new node. The wrappers below build on it,
        ''' so an unsupported argument throws with the p1 prefix whichever wrapper was called.
        ''' </summary>
        Public Function UnaryOperator(ByVal p1 As Object) As ISExpression
            Dim e1 As ISExpression = CheckExpressionType(p1)
            If e1 Is Nothing Then
                Throw New Exception("p1" & ErrorMessage)
            End If
            Return e1
        End Function

        Public Function ISNotEx(ByVal p1 As Object) As [ISNot]
            Return New [ISNot](UnaryOperator(p1))
        End Function

        Public Function ISIsNullEx(ByVal p1 As Object) As ISIsNull
            Return New ISIsNull(UnaryOperator(p1))
        End Function

        Public Function ISSumEx(ByVal p1 As Object) As ISSum
            Return New ISSum(UnaryOperator(p1))
        End Function

        Public Function ISMaxEx(ByVal p1 As Object) As ISMax
            Return New ISMax(UnaryOperator(p1))
        End Function

        Public Function ISMinEx(ByVal p1 As Object) As ISMin
            Return New ISMin(UnaryOperator(p1))
        End Function

        Public Function ISCountEx(ByVal p1 As Object) As ISCount
            Return New ISCount(UnaryOperator(p1))
        End Function

        Public Function ISAbsEx(ByVal p1 As Object) As ISAbs
            Return New ISAbs(UnaryOperator(p1))
        End Function

        Public Function ISToDateEx(ByVal p1 As Object) As ISToDate
            Return New ISToDate(UnaryOperator(p1))
        End Function

        ''' <summary>
        ''' All three arguments are converted before any check, and errors are raised in argument
        ''' order: bool, then truestatement, then falsestatement.
        ''' </summary>
        Public Function ISIIfex(ByVal bool As Object, ByVal truestatement As Object, ByVal falsestatement As Object) As ISIIF
            Dim eb As ISExpression = CheckExpressionType(bool)
            Dim et As ISExpression = CheckExpressionType(truestatement)
            Dim ef As ISExpression = CheckExpressionType(falsestatement)
            If eb Is Nothing Then
                Throw New Exception("bool" & ErrorMessage)
            End If
            If et Is Nothing Then
                Throw New Exception("truestatement" & ErrorMessage)
            End If
            If ef Is Nothing Then
                Throw New Exception("falsestatement" & ErrorMessage)
            End If
            Return New ISIIF(eb, et, ef)
        End Function

        ''' <summary>
        ''' Declared As Object although it builds an ISDateAdd, so callers that need the node type
        ''' must cast. The interval ii is passed through without conversion.
        ''' </summary>
        Public Function ISDateAddex(ByVal ii As DateInterval, ByVal Number As Object, ByVal ndate As Object) As Object
            Dim en As ISExpression = CheckExpressionType(Number)
            Dim ed As ISExpression = CheckExpressionType(ndate)
            If en Is Nothing Then
                Throw New Exception("Number" & ErrorMessage)
            End If
            If ed Is Nothing Then
                Throw New Exception("ndate" & ErrorMessage)
            End If
            Return New ISDateAdd(ii, en, ed)
        End Function
    End Module
End Namespace
