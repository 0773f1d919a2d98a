' Represents one operand of generated SQL text: a typed constant, a table field or a view field,
' chosen by CFV in the constructor. Each constructor fixes CFV and the value type mytype. Generate
' later turns these into SQL for the given database, quoting or formatting constants by type and
' writing fields as alias.name. Generate also sets the Invalid flag, so Invalid reflects only the
' last Generate call. ConstructFieldList and ConstructViewFieldList report which fields an
' expression refers to, and ISTwoParameterExpression overrides all three to combine two operands.
Namespace QuabeTec
'@Class ISExpression
Public Class ISExpression
#Region "Fields"
    ''' <summary>
    ''' Source selector: UseConstant reads MyConstant, UseConstantDefaultValue reads MyField, and
    ''' UseViewField reads MyViewField. Generate and both field-list methods branch on it.
    ''' </summary>
    Friend CFV As Integer
    Private MyConstant As String
    '@begin_replace_sentence
    Protected myInvalid As Boolean
    ''' <summary>
    ''' Set only by the ISField constructor. Generate reads its ParentTable alias and its name.
    ''' </summary>
    Friend MyField As ISField
    Private MyViewField As ISViewField
#End Region
#Region "Properties"
    ''' <summary>
    ''' When True, a string constant is wrapped in % on both sides for pattern matching.
    ''' </summary>
    Private MyLikeIfString As Boolean
    '@begin_replace_sentence
    Protected mytype As basetype
#End Region
#Region "Behaviors"
    '@begin_replace_sentence
    Public ReadOnly Property ExpressionType() As basetype
        Get
            Return mytype
        End Get
    End Property
    '@begin_replace_sentence
    Public ReadOnly Property getCFV() As Integer
        Get
            Return CFV
        End Get
    End Property
    '@begin_replace_sentence
    Public ReadOnly Property getField() As ISField
        Get
            Return Me.MyField
        End Get
    End Property
    '@begin_replace_sentence
    Public ReadOnly Property getViewField() As ISViewField
        Get
            Return Me.MyViewField
        End Get
    End Property
    Public ReadOnly Property getConstant() As String
        Get
            Return Me.MyConstant
        End Get
    End Property
    Public ReadOnly Property getLikeIfString() As Boolean
        Get
            Return Me.MyLikeIfString
        End Get
    End Property
    '@begin_replace_sentence
    Public ReadOnly Property Invalid() As Boolean
        Get
            ' Generate sets this flag, so read it only after generating. Before any Generate call
            ' it holds False.
            Return myInvalid
        End Get
    End Property
    '@begin_replace_sentence
    Friend Sub New()
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As Integer)
        mytype = basetype.WithNumber
        CFV = ConstantFieldValue.UseConstant
        ' The number is stored as text and is checked for number form only when Generate runs.
        MyConstant = a.ToString
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As Int64)
        mytype = basetype.WithNumber
        CFV = ConstantFieldValue.UseConstant
        MyConstant = a.ToString
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As String, Optional ByVal LikeIfString As Boolean = False)
        mytype = basetype.WithString
        CFV = ConstantFieldValue.UseConstant
        MyConstant = a
        MyLikeIfString = LikeIfString
    End Sub

    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As Decimal)
        mytype = basetype.WithFloat
        CFV = ConstantFieldValue.UseConstant
        ' Invariant culture keeps the decimal point a '.'. For example, 1.5 becomes "1.5" even
        ' where the current culture uses a comma, which the WithFloat check in Generate would
        ' reject.
        MyConstant = a.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Sub
    '@begin_argument_name a
    Public Sub New(ByVal a As Date)
        mytype = basetype.WithDate
        CFV = ConstantFieldValue.UseConstant
        ' Stored with the time, but the WithDate branch of Generate writes only yyyy-MM-dd.
        MyConstant = a.ToString("yyyy-MM-dd HH:mm:ss", SF.GetDateCalendarFormat)
    End Sub
    '@begin_argument_name a
    Public Sub New(ByVal a As Date, ByVal bt As basetype)
        ' Lets the caller pick the type, for example WithDateTime so that Generate keeps the time
        ' part.
        mytype = bt
        CFV = ConstantFieldValue.UseConstant
        MyConstant = a.ToString("yyyy-MM-dd HH:mm:ss", SF.GetDateCalendarFormat)
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As Boolean)
        mytype = basetype.WithBoolean
        CFV = ConstantFieldValue.UseConstant
        ' Boolean.ToString gives "True" or "False", which Generate accepts after lowering the
        ' case.
        MyConstant = a.ToString
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As String, ByVal inputtype As basetype, Optional ByVal LikeIfString As Boolean = False)
        CFV = ConstantFieldValue.UseConstant
        mytype = inputtype
        MyConstant = a
        MyLikeIfString = LikeIfString
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name InterfaceControl
    Public Sub New(ByVal InterfaceControl As System.Windows.Controls.Control, ByVal inputtype As basetype, Optional ByVal LikeIfString As Boolean = False)
        ' LikeIfString is allowed only together with WithString.
        If (inputtype <> basetype.WithString) And (LikeIfString) Then
            Throw New System.Exception("You cannot set LikeIfString to true inputtype is WithString!")
        End If
        CFV = ConstantFieldValue.UseConstant
        MyLikeIfString = LikeIfString
    End Sub

    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As ISField)
        ' Field expressions use UseConstantDefaultValue. The type comes from the field's class
        ' below, so an ISEnumString, being an ISString, maps to WithString.
        CFV = ConstantFieldValue.UseConstantDefaultValue
        MyField = a
        If TypeOf (MyField) Is ISString Then
            mytype = basetype.WithString
        End If
        If TypeOf (MyField) Is ISNumber Then
            ' Integer and long numbers map to WithNumber, and any other number type maps to
            ' WithFloat.
            If CType(MyField, ISNumber).PriType = NumberType.IntegerNumber Or CType(MyField, ISNumber).PriType = NumberType.LongNumber Then
                mytype = basetype.WithNumber
            Else
                mytype = basetype.WithFloat
            End If
        End If
        If TypeOf (MyField) Is ISDateTime Then
            If CType(MyField, ISDateTime).IncludeTime Then
                mytype = basetype.WithDateTime
            Else
                mytype = basetype.WithDate
            End If
        End If
        If TypeOf (MyField) Is ISBoolean Then
            mytype = basetype.WithBoolean
        End If
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name a
    Public Sub New(ByVal a As ISViewField)
        CFV = ConstantFieldValue.UseViewField
        MyViewField = a
        mytype = a.mytype
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name DBVersion
    Public Overridable Function Generate(ByVal DBVersion As DatabaseVersion) As String
        Dim n As Double
        Generate = Nothing
        ' Starts as invalid. Only a recognised constant form or a field reference clears the flag,
        ' so an unmatched CFV or mytype returns Nothing with Invalid left True.
        myInvalid = True
        If CFV = ConstantFieldValue.UseConstant Then
            '@begin_replace_sentence
            If mytype = basetype.WithDate Then
                ' The constant is parsed again with Date.Parse and printed date-only. MySQL gets
                ' single quotes and other databases get # delimiters.
                If IsDate(MyConstant) Then
                    myInvalid = False
                    If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
                        Generate = "'" & Date.Parse(MyConstant).ToString("yyyy-MM-dd", SF.GetDateCalendarFormat) & "'"
                    Else
                        Generate = "#" & Date.Parse(MyConstant).ToString("yyyy-MM-dd", SF.GetDateCalendarFormat) & "#"
                    End If
                End If
            End If
            If mytype = basetype.WithDateTime Then
                If IsDate(MyConstant) Then
                    myInvalid = False
                    If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
                        Generate = "'" & Date.Parse(MyConstant).ToString("yyyy-MM-dd HH:mm:ss", SF.GetDateCalendarFormat) & "'"
                    Else
                        Generate = "#" & Date.Parse(MyConstant).ToString("yyyy-MM-dd HH:mm:ss", SF.GetDateCalendarFormat) & "#"
                    End If
                End If
            End If
            '@begin_replace_sentence
            If mytype = basetype.WithNumber Then
                ' Accepted only if the text parses as a Double in the invariant culture, as SQL
                ' writes it, and has no comma, so "1,000" is rejected. The trimmed text is emitted
                ' even when invalid, so callers must check Invalid.
                If Double.TryParse(MyConstant, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, n) And MyConstant.IndexOf(",") = -1 Then
                    myInvalid = False
                End If
                Generate = Trim(MyConstant)
            End If
            If mytype = basetype.WithFloat Then
                If Double.TryParse(MyConstant, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, n) And MyConstant.IndexOf(",") = -1 Then
                    myInvalid = False
                End If
                Generate = Trim(MyConstant)
            End If
            ' Strings are always valid. For MySQL, backslashes are doubled first; then every
            ' single quote is doubled for all databases. For example, O'Brien becomes 'O''Brien',
            ' or '%O''Brien%' with LikeIfString. A Nothing constant gives ''.
            If mytype = basetype.WithString Then
                myInvalid = False
                Dim quoted As String = MyConstant
                If quoted IsNot Nothing Then
                    If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
                        quoted = quoted.Replace("\", "\\")
                    End If
                    quoted = quoted.Replace("'", "''")
                End If
                If MyLikeIfString Then
                    Generate = "'%" & quoted & "%'"
                Else
                    Generate = "'" & quoted & "'"
                End If
            End If
            If mytype = basetype.WithBoolean Then
                ' Validity accepts 0, 1, true or false in any case, with surrounding spaces
                ' allowed.
                If (Trim(LCase(MyConstant)) = "0") Or (Trim(LCase(MyConstant)) = "1") Or (Trim(LCase(MyConstant)) = "true") Or (Trim(LCase(MyConstant)) = "false") Then
                    myInvalid = False
                End If
                ' Output depends on DBVersion.DBType: AccessV and MySqlV4_1 pass the text through
                ' unchanged, and MySqlV3_23 maps true/false to 1/0, so "True" gives "1". Any other
                ' type leaves the result Nothing.
                Select Case DBVersion.DBType
                    Case DatabaseType.AccessV
                        Generate = MyConstant
                    Case DatabaseType.MySqlV3_23
                        If LCase(MyConstant) = "true" Then
                            Generate = "1"
                        End If
                        If LCase(MyConstant) = "false" Then
                            Generate = "0"
                        End If
                        If LCase(MyConstant) = "1" Then
                            Generate = "1"
                        End If
                        If LCase(MyConstant) = "0" Then
                            Generate = "0"
                        End If
                    Case DatabaseType.MySqlV4_1
                        Generate = MyConstant
                End Select
            End If
        End If
        If CFV = ConstantFieldValue.UseConstantDefaultValue Then
            myInvalid = False
            ' Field references are always valid and render as the table alias and the field name;
            ' alias T and field Price give T.Price.
            Generate = MyField.ParentTable.Alias & "." & MyField.Name
        End If
        If CFV = ConstantFieldValue.UseViewField Then
            myInvalid = False
            ' View fields are always valid and render as the view's alias and the view field's
            ' name.
            Generate = Me.MyViewField.ParentView.Alias & "." & Me.MyViewField.name
        End If
        Return Generate
    End Function
    Public Overridable Function ConstructFieldList() As ISFieldArray
        ' Contains the referenced field only for a field expression. Constants and view-field
        ' expressions give an empty list.
        Dim ControlFieldList As New ISFieldArray()
        If CFV = ConstantFieldValue.UseConstantDefaultValue Then
            ControlFieldList.Add(MyField)
        End If
        Return ControlFieldList
    End Function
    Public Overridable Function ConstructViewFieldList() As ISViewFieldArray
        Dim ControlViewFieldList As New ISViewFieldArray()
        If CFV = ConstantFieldValue.UseViewField Then
            ControlViewFieldList.Add(MyViewField)
        End If
        Return ControlViewFieldList
    End Function
    '@begin_replace_sentence
    Public Function CompareType(ByVal Control As ISExpression) As Boolean
        ' Returns True for any argument, so every pair passes the check in
        ' ISTwoParameterExpression's constructor.
        Return True
    End Function
#End Region
End Class
'@end_Class ISExpression
End Namespace
