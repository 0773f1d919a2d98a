' Builds SQL expression text from a tree of expression nodes: binary operators, And/Or lists, IN
' sets, one-argument functions and aggregates, iif and date arithmetic. Each node's Generate first
' asks its children for their text, then wraps the result in parentheses and picks the syntax from
' the DatabaseVersion it is given, such as concat() and DATE_ADD on MySQL. Constructors fix each
' node's result type in mytype, and parent nodes read it to pick their own type or to reject
' mismatched operands. Several Generate methods set myInvalid from their operand's type, and
' ISOperator reads its operands' Invalid after generating them, putting an always-true literal in
' place of the comparison. ConstructFieldList and ConstructViewFieldList walk the same tree to
' collect the fields it references.
Option Strict On

Namespace QuabeTec

''' <summary>
''' Binary operator node whose operands a and b are held by its base class. The operator kind
''' decides the result type when the node is built and the SQL token when it is generated.
''' </summary>
Public Class ISOperator
Inherits ISTwoParameterExpression

    ''' <summary>
    ''' When True, Generate returns an always-true literal if the right-hand operand generates empty
    ''' text, '' or ##, so a blank input value filters nothing.
    ''' </summary>
    Dim MyEmptyAsNotFiltrate As Boolean = False

    Public ReadOnly Property getEmptyAsNotFiltrate() As Boolean
        Get
            Return MyEmptyAsNotFiltrate
        End Get
    End Property

    Dim MyInterfaceControl As System.Windows.Controls.Control

    ''' <summary>
    ''' Operator kind passed to the constructor. Besides comparisons and logic, it covers arithmetic
    ''' and string concatenation.
    ''' </summary>
    Dim MyBooleanType As OperatorType
    Public ReadOnly Property getBooleanType() As OperatorType
        Get
            Return (MyBooleanType)
        End Get
    End Property


    ''' <summary>
    ''' Plus, Minus, Times and Divide give WithFloat if either operand is float and WithNumber
    ''' otherwise, so a number field plus a float literal gives WithFloat. Every comparison, Like,
    ''' AutoLike, And and Or give WithBoolean. StringConcatOperator, and any kind not listed, keeps
    ''' the type set by the base constructor.
    ''' </summary>
    Public Sub New(ByVal a1 As ISExpression, ByVal b1 As ISExpression, ByVal MyTwoParameterBooleanType As OperatorType, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False)

        MyBase.New(a1, b1)

        'Generation of mytype
        If MyTwoParameterBooleanType = OperatorType.MinusOperator Or MyTwoParameterBooleanType = OperatorType.PlusOperator Or MyTwoParameterBooleanType = OperatorType.TimesOperator Or MyTwoParameterBooleanType = OperatorType.DivideOperator Then
            If a1.ExpressionType = basetype.WithFloat Or b1.ExpressionType = basetype.WithFloat Then
                mytype = basetype.WithFloat
            Else
                mytype = basetype.WithNumber
            End If
        End If

        If MyTwoParameterBooleanType = OperatorType.AndOperator Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.AutoLikeOperator Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.Equal Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.Greater Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.GreaterOrEqual Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.LikeOperator Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.NotEqual Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.OrOperator Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.Smaller Then
            mytype = basetype.WithBoolean
        End If

        If MyTwoParameterBooleanType = OperatorType.SmallerOrEqual Then
            mytype = basetype.WithBoolean
        End If

        ' Stored so that Generate can map the same kind to its SQL token.
        MyBooleanType = MyTwoParameterBooleanType
        MyEmptyAsNotFiltrate = EmptyOrNothingAsNotFiltrate
    End Sub

    ''' <summary>
    ''' The other overloads hand on to the first, which also sets the result type. The ISField
    ''' overloads without a literal string never set EmptyAsNotFiltrate, so it stays False.
    ''' </summary>
    Public Sub New(ByVal a1 As ISField, ByVal b1 As ISExpression, ByVal MyTwoParameterBooleanType As OperatorType)
        Me.New(New ISExpression(a1), b1, MyTwoParameterBooleanType)
    End Sub

    Public Sub New(ByVal a1 As ISExpression, ByVal b1 As ISField, ByVal MyTwoParameterBooleanType As OperatorType)
        Me.New(a1, New ISExpression(b1), MyTwoParameterBooleanType)
    End Sub

    Public Sub New(ByVal a1 As ISField, ByVal InputString As String, ByVal MyTwoParameterBooleanType As OperatorType, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False)
        ' The literal's ISExpression gets the field's expression type, so the string takes the
        ' type of the operand it sits beside. Its flag is True only for AutoLikeOperator.
        Me.New(New ISExpression(a1), New ISExpression(InputString, New ISExpression(a1).ExpressionType, MyTwoParameterBooleanType = OperatorType.AutoLikeOperator), MyTwoParameterBooleanType, EmptyOrNothingAsNotFiltrate)
    End Sub

    Public Sub New(ByVal InputString As String, ByVal a1 As ISField, ByVal MyTwoParameterBooleanType As OperatorType, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False)
        ' Mirror of the overload above with the literal on the left. EmptyAsNotFiltrate still
        ' tests only the right-hand text, which in this form is the field.
        Me.New(New ISExpression(InputString, New ISExpression(a1).ExpressionType, MyTwoParameterBooleanType = OperatorType.AutoLikeOperator), New ISExpression(a1), MyTwoParameterBooleanType, EmptyOrNothingAsNotFiltrate)
    End Sub

    Public Sub New(ByVal a1 As ISExpression, ByVal InputString As String, ByVal MyTwoParameterBooleanType As OperatorType, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False)
        ' Same as the field form, but the literal's type comes from an expression that is already
        ' built.
        Me.New(a1, New ISExpression(InputString, a1.ExpressionType, MyTwoParameterBooleanType = OperatorType.AutoLikeOperator), MyTwoParameterBooleanType, EmptyOrNothingAsNotFiltrate)
    End Sub

    Public Sub New(ByVal InputString As String, ByVal a1 As ISExpression, ByVal MyTwoParameterBooleanType As OperatorType, Optional ByVal EmptyOrNothingAsNotFiltrate As Boolean = False)
        Me.New(New ISExpression(InputString, a1.ExpressionType, MyTwoParameterBooleanType = OperatorType.AutoLikeOperator), a1, MyTwoParameterBooleanType, EmptyOrNothingAsNotFiltrate)
    End Sub

    Public Sub New(ByVal a1 As ISField, ByVal a2 As ISField, ByVal MyTwoParameterBooleanType As OperatorType)
        Me.New(New ISExpression(a1), New ISExpression(a2), MyTwoParameterBooleanType)
    End Sub

    ''' <summary>
    ''' Both operands are generated before their Invalid flags are read, because nodes such as
    ''' ISNot, ISSum and ISRound set that flag inside their own Generate. Reading the flag first
    ''' would see the state left by an earlier call.
    ''' </summary>
    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String

        Dim operation As String = Nothing
        Dim firstExpression As String = a.Generate(DBVersion)
        Dim secondExpression As String = b.Generate(DBVersion)
        ' Reset on every call so that an invalid result from a previous call does not stay on this
        ' node.
        myInvalid = False

        ' An invalid operand turns the whole operator into an always-true literal for the three
        ' handled database types, so the condition drops out of the SQL. The node then reports
        ' itself invalid to its own parent.
        If a.Invalid Or b.Invalid Then
            Select Case DBVersion.DBType
                Case DatabaseType.AccessV
                    Generate = "(true)"

                Case DatabaseType.MySqlV3_23
                    Generate = "(1)"

                Case DatabaseType.MySqlV4_1
                    Generate = "(true)"

            End Select

            myInvalid = True
            Exit Function
        End If

        ' Each kind maps to its SQL token with spaces around it. AutoLike and Like both give like;
        ' they differ only in the flag used when the literal operand was built.
        If MyBooleanType = OperatorType.AndOperator Then operation = " and "
        If MyBooleanType = OperatorType.AutoLikeOperator Then operation = " like "
        If MyBooleanType = OperatorType.DivideOperator Then operation = " / "
        If MyBooleanType = OperatorType.Equal Then operation = " = "
        If MyBooleanType = OperatorType.Greater Then operation = " > "
        If MyBooleanType = OperatorType.GreaterOrEqual Then operation = " >= "
        If MyBooleanType = OperatorType.LikeOperator Then operation = " like "
        If MyBooleanType = OperatorType.NotEqual Then operation = " <> "
        If MyBooleanType = OperatorType.MinusOperator Then operation = " - "
        If MyBooleanType = OperatorType.OrOperator Then operation = " or "
        If MyBooleanType = OperatorType.PlusOperator Then operation = " + "
        If MyBooleanType = OperatorType.SmallerOrEqual Then operation = " <= "
        If MyBooleanType = OperatorType.Smaller Then operation = " < "

        ' String concatenation returns at once: on MySQL it is concat(a,b), elsewhere a+b, so
        ' operand texts f and g give (concat(f,g)) or (f+g). For this reason it never reaches the
        ' EmptyAsNotFiltrate test.
        If MyBooleanType = OperatorType.StringConcatOperator Then
            If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
                Return ("(concat(" + firstExpression + "," + secondExpression + "))")

            Else
                Return ("(" + firstExpression + "+" + secondExpression + ")")

            End If

        End If

        If MyBooleanType = OperatorType.TimesOperator Then operation = " * "

        ' Only the right-hand text is tested. With the flag set, field = '' becomes (true) on
        ' Access and MySQL 4.1, or (1) on MySQL 3.23.
        If MyEmptyAsNotFiltrate = True Then
            If secondExpression = "" Or secondExpression = "''" Or secondExpression = "##" Then
                Select Case DBVersion.DBType
                    Case DatabaseType.AccessV
                        Return "(true)"

                    Case DatabaseType.MySqlV3_23
                        Return "(1)"

                    Case DatabaseType.MySqlV4_1
                        Return "(true)"

                End Select
                Exit Function
            End If
        End If

        ' For example, Greater with operand texts x and 5 gives (x > 5).
        Return ("(" + firstExpression + operation + secondExpression + ")")
    End Function
End Class

''' <summary>
''' Joins any number of expressions with And. An empty list generates an always-true literal, so
''' adding no conditions applies no filter.
''' </summary>
Public Class ISConcatAnd
Inherits ISExpression

    ''' <summary>
    ''' Members are stored at indexes 1 to totEl, and slot 0 stays empty. elements(i) is meaningful
    ''' only for i from 1 to Size().
    ''' </summary>
    Dim totMember() As ISExpression
    Dim totEl As Integer = 0

    Public Function elements(ByVal i As Integer) As ISExpression
        elements = totMember(i)
    End Function

    Public Function Size() As Integer
        Size = totEl
    End Function

    ''' <summary>
    ''' Passing Nothing throws an exception. Each call grows the array by one with ReDim Preserve,
    ''' so n adds copy the array n times.
    ''' </summary>
    Public Sub Add(ByVal b As ISExpression)
        If b Is Nothing Then Throw New Exception("You cannot add nothing!")
        totEl += 1
        ReDim Preserve totMember(totEl)
        totMember(totEl) = b
    End Sub

    ''' <summary>
    ''' Concatenates the field lists of all members in insertion order. This loop does no filtering
    ''' of its own, so a field used by two members is passed to Add twice.
    ''' </summary>
    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Dim i As Integer, j As Integer, e As ISFieldArray, test As ISFieldArray = New ISFieldArray

        For i = 1 To totEl
            e = totMember(i).ConstructFieldList()

            For j = 1 To e.Size()
                test.Add(e.elements(j))
            Next
        Next

        ConstructFieldList = test
    End Function

    ''' <summary>
    ''' Same walk as ConstructFieldList, collecting view fields instead.
    ''' </summary>
    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Dim i As Integer, j As Integer, e As ISViewFieldArray, test As ISViewFieldArray = New ISViewFieldArray

        For i = 1 To totEl
            e = totMember(i).ConstructViewFieldList()

            For j = 1 To e.Size()
                test.Add(e.elements(j))
            Next
        Next

        ConstructViewFieldList = test
    End Function

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Dim tot As String = ""
        Dim i As Integer

        ' Each member is followed by " And ". Trimming four characters removes "And " but keeps
        ' the space before it, so members a and b give ( a And  b ).
        For i = 1 To totEl
            tot = tot + " " + totMember(i).Generate(DBVersion) + " And "
        Next

        If Not tot = "" Then tot = Mid(tot, 1, Len(tot) - 4)
        ' With no members, tot stays empty and the literal for the database type is returned. A
        ' database type outside the three cases gets Nothing.
        If totEl = 0 Then
            Select Case DBVersion.DBType
                Case DatabaseType.AccessV
                    Return ("(true)")

                Case DatabaseType.MySqlV3_23
                    Return ("(1)")

                Case DatabaseType.MySqlV4_1
                    Return ("(true)")

            End Select
            Return Nothing
        End If

        Return ("(" + tot + ")")
    End Function
End Class

''' <summary>
''' Or counterpart of ISConcatAnd, using the same 1-based storage, the same Add rule and the same
''' field-list walk.
''' </summary>
Public Class ISConcatOr
Inherits ISExpression

    Dim totMember() As ISExpression
    Dim totEl As Integer = 0

    Public Function elements(ByVal i As Integer) As ISExpression
        elements = totMember(i)
    End Function

    Public Function Size() As Integer
        Size = totEl
    End Function

    Public Sub Add(ByVal b As ISExpression)
        If b Is Nothing Then Throw New Exception("You cannot add nothing!")
        totEl += 1
        ReDim Preserve totMember(totEl)
        totMember(totEl) = b
    End Sub

    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Dim i As Integer, j As Integer, e As ISFieldArray, test As ISFieldArray = New ISFieldArray

        For i = 1 To totEl
            e = totMember(i).ConstructFieldList()

            For j = 1 To e.Size()
                test.Add(e.elements(j))
            Next
        Next

        ConstructFieldList = test
    End Function

    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Dim i As Integer, j As Integer, e As ISViewFieldArray, test As ISViewFieldArray = New ISViewFieldArray

        For i = 1 To totEl
            e = totMember(i).ConstructViewFieldList()

            For j = 1 To e.Size()
                test.Add(e.elements(j))
            Next
        Next

        ConstructViewFieldList = test
    End Function

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Dim tot As String = ""
        Dim i As Integer

        ' " or " is exactly four characters, so the trim removes the whole last separator: members
        ' a and b give ( a or  b).
        For i = 1 To totEl
            tot = tot + " " + totMember(i).Generate(DBVersion) + " or "
        Next

        If Not tot = "" Then tot = Mid(tot, 1, Len(tot) - 4)
        ' An empty Or list returns (true) for every database type; it does not use the (1) form
        ' that ISConcatAnd gives MySQL 3.23.
        If totEl = 0 Then
            Return ("(true)")
        End If

        Return ("(" + tot + ")")
    End Function
End Class

''' <summary>
''' Tests whether an expression's value is one of a fixed list of strings.
''' </summary>
Public Class ISInSet

    Inherits ISExpression

    Dim s() As String
    Dim e As ISExpression

    Public ReadOnly Property getE() As ISExpression
        Get
            Return (e)
        End Get
    End Property

    Public ReadOnly Property getString() As String()
        Get
            Return (s)
        End Get
    End Property

    ''' <summary>
    ''' The array reference is stored as passed, so changes the caller later makes to it show up in
    ''' the generated SQL.
    ''' </summary>
    Public Sub New(ByVal e As ISExpression, ByVal s() As String)
        MyBase.New()
        Me.e = e
        Me.s = s
    End Sub

    ''' <summary>
    ''' Only e can reference fields, because the string list holds literals.
    ''' </summary>
    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Return (e.ConstructFieldList)
    End Function

    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Return (e.ConstructViewFieldList)
    End Function

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' An empty list can match nothing, so (false) is returned and e is never generated.
        If s.Length = 0 Then Return ("(false)")

        Dim i As Integer, ss As String = ""
        For i = 0 To s.Length - 1
            ' Each value is quoted and its inner single quotes are doubled, so {"x","it's"} gives
            ' 'x','it''s' once the trailing comma is cut. The result is (E in ('x','it''s')),
            ' where E is e's text.
            ss = ss + "'" + Replace(s(i), "'", "''") + "',"
        Next

        ' The condition always holds here because s is non-empty; the step only removes the
        ' trailing comma.
        If ss.Length > 0 Then ss = ss.Substring(0, ss.Length - 1)

        Generate = "(" + e.Generate(DBVersion) + " in (" + ss + "))"

    End Function
End Class

''' <summary>
''' Base for single-operand functions. It stores the operand in a, takes the operand's type as the
''' default result type and passes the operand's field lists through.
''' </summary>
Public Class ISOneParameterExpression
Inherits ISExpression

    Protected a As ISExpression

    Public ReadOnly Property getA() As ISExpression
        Get
            Return a
        End Get
    End Property

    Public Sub New(ByVal a1 As ISExpression)
        a = a1
        ' Subclasses that return another type, such as ISIsNull and ISRound, overwrite this value
        ' after calling this constructor.
        mytype = a1.ExpressionType
    End Sub

    ''' <summary>
    ''' Copies the operand's list into a new ISFieldArray, so the caller gets its own array and not
    ''' the operand's.
    ''' </summary>
    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Dim tot As ISFieldArray = New ISFieldArray, i As Integer

        Dim e As ISFieldArray = a.ConstructFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        Return (tot)
    End Function

    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Dim tot As ISViewFieldArray = New ISViewFieldArray, i As Integer

        Dim e As ISViewFieldArray = a.ConstructViewFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        Return (tot)
    End Function
End Class

Public Class [ISNot]
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    ''' <summary>
    ''' Marks itself invalid unless the operand is boolean, but still returns the negated text. A
    ''' parent ISOperator reads the flag and replaces the comparison with an always-true literal.
    ''' </summary>
    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        myInvalid = Not (a.ExpressionType = basetype.WithBoolean)
        Return "(Not (" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISIsNull
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
        ' IsNull always yields a boolean whatever the operand type, and its Generate never marks
        ' the node invalid.
        mytype = basetype.WithBoolean
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        myInvalid = False
        Return "(IsNull (" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISSum
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Valid only for number or float operands. The result keeps the operand's type from the
        ' base constructor.
        myInvalid = Not (a.ExpressionType = basetype.WithNumber Or a.ExpressionType = basetype.WithFloat)
        Return "(sum(" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISMax
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Any non-boolean operand is accepted, including strings and dates.
        myInvalid = (a.ExpressionType = basetype.WithBoolean)
        Return "(Max(" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISMin
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Same type rule as ISMax.
        myInvalid = (a.ExpressionType = basetype.WithBoolean)
        Return "(Min(" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISCount
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Count accepts any operand type, so the flag is always cleared.
        myInvalid = False
        Return "(Count(" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISAbs
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Valid only for number or float operands, and the result keeps the operand's type.
        myInvalid = Not (a.ExpressionType = basetype.WithNumber Or a.ExpressionType = basetype.WithFloat)
        Return "(abs(" + a.Generate(DBVersion) + "))"
    End Function
End Class

''' <summary>
''' Conditional choice in which tf decides between a and b.
''' </summary>
Public Class ISIIF
Inherits ISExpression

    Protected a As ISExpression, b As ISExpression, tf As ISExpression

    Public ReadOnly Property getA() As ISExpression
        Get
            Return (a)
        End Get
    End Property

    Public ReadOnly Property getB() As ISExpression
        Get
            Return (b)
        End Get
    End Property

    Public ReadOnly Property getTF() As ISExpression
        Get
            Return (tf)
        End Get
    End Property

    Public Sub New(ByVal tf As ISExpression, ByVal a1 As ISExpression, ByVal b1 As ISExpression)

        ' The two branches must pass CompareType or construction fails. The type of tf is not
        ' checked here.
        If Not (a1.CompareType(b1)) Then Throw New Exception("Incorrect Data Type")

        a = a1
        b = b1
        Me.tf = tf

        ' Float takes precedence, so a number branch and a float branch give WithFloat. Otherwise
        ' the first branch's type is used.
        If a1.ExpressionType = basetype.WithFloat Or b1.ExpressionType = basetype.WithFloat Then
            mytype = basetype.WithFloat
        Else
            mytype = a1.ExpressionType
        End If
    End Sub

    ''' <summary>
    ''' Fields are collected in the order true branch, false branch, condition, which differs from
    ''' their order in the generated iif.
    ''' </summary>
    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Dim tot As ISFieldArray = New ISFieldArray, i As Integer, e As ISFieldArray, e2 As ISFieldArray, e3 As ISFieldArray

        e = a.ConstructFieldList()
        e2 = b.ConstructFieldList()
        e3 = tf.ConstructFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        For i = 1 To e2.Size()
            tot.Add(e2.elements(i))
        Next

        For i = 1 To e3.Size()
            tot.Add(e3.elements(i))
        Next

        ConstructFieldList = tot
    End Function

    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Dim tot As ISViewFieldArray = New ISViewFieldArray, i As Integer, e As ISViewFieldArray, e2 As ISViewFieldArray, e3 As ISViewFieldArray

        e = a.ConstructViewFieldList()
        e2 = b.ConstructViewFieldList()
        e3 = tf.ConstructViewFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        For i = 1 To e2.Size()
            tot.Add(e2.elements(i))
        Next

        For i = 1 To e3.Size()
            tot.Add(e3.elements(i))
        Next

        ConstructViewFieldList = tot
    End Function

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' The same iif text is produced for every database type, with the condition first, for
        ' example iif (c,x,y).
        Return "iif (" + tf.Generate(DBVersion) + "," + a.Generate(DBVersion) + "," + b.Generate(DBVersion) + ")"
    End Function
End Class

''' <summary>
''' Adds a count of date intervals to a date or datetime expression.
''' </summary>
Public Class ISDateAdd
Inherits ISExpression

    Protected a As ISExpression, b As ISExpression
    ''' <summary>
    ''' Interval unit held as a DateInterval value, so it contributes no fields.
    ''' </summary>
    Protected tf As DateInterval

    Public ReadOnly Property getA() As ISExpression
        Get
            Return (a)
        End Get
    End Property

    Public ReadOnly Property getB() As ISExpression
        Get
            Return (b)
        End Get
    End Property

    Public ReadOnly Property getTF() As DateInterval
        Get
            Return (tf)
        End Get
    End Property

    Public Sub New(ByVal ii As DateInterval, ByVal Number As ISExpression, ByVal ndate As ISExpression)
        ' The count must be exactly WithNumber, so a float count is rejected. The result type is
        ' the type of ndate, either date or datetime.
        If Number.ExpressionType <> basetype.WithNumber Then Throw New Exception("number must be number type")
        If ndate.ExpressionType <> basetype.WithDate And ndate.ExpressionType <> basetype.WithDateTime Then Throw New Exception("ndate must be date or datetime type")
        a = Number
        b = ndate
        tf = ii
        mytype = ndate.ExpressionType()
    End Sub

    Public Overloads Overrides Function ConstructFieldList() As ISFieldArray
        Dim tot As ISFieldArray = New ISFieldArray, i As Integer, e As ISFieldArray, e2 As ISFieldArray

        e = a.ConstructFieldList()
        e2 = b.ConstructFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        For i = 1 To e2.Size()
            tot.Add(e2.elements(i))
        Next

        ConstructFieldList = tot
    End Function

    Public Overloads Overrides Function ConstructViewFieldList() As ISViewFieldArray
        Dim tot As ISViewFieldArray = New ISViewFieldArray, i As Integer, e As ISViewFieldArray, e2 As ISViewFieldArray

        e = a.ConstructViewFieldList()
        e2 = b.ConstructViewFieldList()

        For i = 1 To e.Size()
            tot.Add(e.elements(i))
        Next

        For i = 1 To e2.Size()
            tot.Add(e2.elements(i))
        Next

        ConstructViewFieldList = tot
    End Function

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' The date type is checked again for Access and MySQL 4.1, while MySQL 3.23 skips the
        ' check.
        Select Case DBVersion.DBType
            Case DatabaseType.AccessV

                If b.ExpressionType <> basetype.WithDate And b.ExpressionType <> basetype.WithDateTime Then Throw New Exception("ndate must be date or datetime type")

            Case DatabaseType.MySqlV3_23

            Case DatabaseType.MySqlV4_1
                If b.ExpressionType <> basetype.WithDate And b.ExpressionType <> basetype.WithDateTime Then Throw New Exception("ndate must be date or datetime type")

        End Select

        Dim op As String = Nothing, op2 As String = Nothing
        ' Each interval gets a one-letter code for dateadd and a unit word for the MySQL INTERVAL
        ' clause.
        If tf = DateInterval.Second Then op = "s" : op2 = "second"
        If tf = DateInterval.Minute Then op = "m" : op2 = "minute"
        If tf = DateInterval.Hour Then op = "h" : op2 = "hour"
        If tf = DateInterval.Day Then op = "d" : op2 = "day"
        If tf = DateInterval.Month Then op = "M" : op2 = "month"
        If tf = DateInterval.Year Then op = "y" : op2 = "year"

        ' Argument order differs by database: MySQL puts the date first, so Day, count 3 and date
        ' d give DATE_ADD(d, INTERVAL 3 day ), while others give dateadd ('d',3,d).
        If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
            ' We know this is MySql
            Return ("DATE_ADD(" + b.Generate(DBVersion) + ", INTERVAL " + a.Generate(DBVersion) + " " + op2 + " )")

        Else

            Return ("dateadd ('" + op + "'," + a.Generate(DBVersion) + "," + b.Generate(DBVersion) + ")")

        End If
    End Function
End Class

Public Class ISToDate
Inherits ISOneParameterExpression

    Public Sub New(ByVal a1 As ISExpression)
        MyBase.New(a1)
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        ' Only string operands are valid, and the text is wrapped in date().
        myInvalid = Not (a.ExpressionType = basetype.WithString)
        Return "(date(" + a.Generate(DBVersion) + "))"
    End Function
End Class

Public Class ISRound
Inherits ISOneParameterExpression

    ''' <summary>
    ''' Number of decimal places passed to round, fixed when the node is built.
    ''' </summary>
    Private d As Integer

    Public ReadOnly Property getD() As Integer
        Get
            Return (d)
        End Get
    End Property

    ''' <summary>
    ''' decimals defaults to 0. The result type is forced to WithNumber even when a float is
    ''' rounded.
    ''' </summary>
    Public Sub New(ByVal a1 As ISExpression, Optional ByVal decimals As Integer = 0)
        MyBase.New(a1)
        d = decimals
        mytype = basetype.WithNumber
    End Sub

    Public Overloads Overrides Function Generate(ByVal DBVersion As DatabaseVersion) As String
        myInvalid = Not (a.ExpressionType = basetype.WithNumber Or a.ExpressionType = basetype.WithFloat)
        ' For example, decimals 2 on operand text x gives (round(x,2)).
        Return "(round(" + a.Generate(DBVersion) + "," + d.ToString() + "))"
    End Function
End Class

End Namespace
