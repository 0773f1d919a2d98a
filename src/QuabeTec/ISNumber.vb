' Numeric field that adds a number type, a rule on negative values and auto-increment flags to the
' base field definition. The three constructors differ only in how the field gets its name: given
' up front, left empty, or applied afterwards through SetName and SetAlias. In each constructor
' the base constructor runs first, so the field is already registered with its table before the
' auto-increment rule is checked. Verify builds on the base null check, adding format, integer and
' sign checks.
Namespace QuabeTec
Public Class ISNumber : Inherits ISField
    Public AutoIncrement As Boolean
    Public ShortTermAutoIncrement As Boolean
    Friend PriType As FXClientUDLL.QuabeTec.NumberType
    Private PriAllowNegative As Boolean

    Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, ByVal myType As NumberType, ByVal myAllowNegative As Boolean, Optional ByVal myDefaultInputString As String = "0", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAutoIncrement As Boolean = False, Optional ByVal myShortTermAutoIncrement As Boolean = False)
        MyBase.New(aISTable, myFieldname, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)

        ' This check runs after the base constructor has already handed the field to the table's
        ' AddField.
        If myAutoIncrement = True And myAllowNull = True Then
            Throw New Exception("Auto increment is not allow to set myAllowNull to true.")
        End If

        Me.AutoIncrement = myAutoIncrement
        Me.PriType = myType
        Me.ShortTermAutoIncrement = myShortTermAutoIncrement
        Me.PriAllowNegative = myAllowNegative
    End Sub


    ''' <summary>
    ''' Caption comes before the table here, and the field is created with an empty name and alias.
    ''' </summary>
    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, ByVal myType As NumberType, ByVal myAllowNegative As Boolean, Optional ByVal myDefaultInputString As String = "0", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAutoIncrement As Boolean = False, Optional ByVal myShortTermAutoIncrement As Boolean = False)
        MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)

        If myAutoIncrement = True And myAllowNull = True Then
            Throw New Exception("Auto increment is not allow to set myAllowNull to true.")
        End If

        Me.AutoIncrement = myAutoIncrement
        Me.PriType = myType
        Me.ShortTermAutoIncrement = myShortTermAutoIncrement
        Me.PriAllowNegative = myAllowNegative
    End Sub

    ''' <summary>
    ''' The dummy Integer only separates this overload from the others; a non-empty name goes
    ''' through SetName and SetAlias, so the topmost table's FieldsActivated check applies and the
    ''' alias rejects spaces and hyphens.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer, ByVal aISTable As ISTable, ByVal myCaptionname As String, ByVal myType As NumberType, ByVal myAllowNegative As Boolean, Optional ByVal myFieldname As String = "", Optional ByVal myDefaultInputString As String = "0", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAutoIncrement As Boolean = False, Optional ByVal myShortTermAutoIncrement As Boolean = False)
        MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
        If myFieldname <> "" Then
            SetName(myFieldname)
            SetAlias(myFieldname)
        End If

        If myAutoIncrement = True And myAllowNull = True Then
            Throw New Exception("Auto increment is not allow to set myAllowNull to true.")
        End If

        Me.AutoIncrement = myAutoIncrement
        Me.PriType = myType
        Me.ShortTermAutoIncrement = myShortTermAutoIncrement
        Me.PriAllowNegative = myAllowNegative
    End Sub

    Public Overrides Function Verify() As ISError
        Dim anISError As ISError
        anISError = MyBase.Verify()
        ' A null value that is allowed returns the base result, which is empty.
        If Me.IsNull = True And Me.AllowNull = True Then
            Return anISError
        End If
        ' When the base check has reported a disallowed null, it returns early, so InputString
        ' below is never Nothing.
        If anISError.Size > 0 Then
            Return anISError
        End If

        Dim number As Double
        ' Or evaluates both sides, which is fine only because null input has returned already; any
        ' comma is rejected even if TryParse would accept it, so "1,000" fails.
        If Double.TryParse(InputString, number) = False Or Me.InputString.IndexOf(",") <> -1 Then
            anISError.Add(Me.Caption, ErrorType.NumberShouldNumberFormat)
        Else
            ' For "2.5", Fix(Val) gives 2, which is not 2.5, so IntegerNumber and LongNumber types
            ' report NumberShouldInteger.
            If Fix(Val(Me.InputString)) <> Val(Me.InputString) And (Me.PriType = NumberType.IntegerNumber Or Me.PriType = NumberType.LongNumber) Then
                anISError.Add(Me.Caption, ErrorType.NumberShouldInteger)
            End If

            ' Can add a second error: "-2.5" on an integer type that disallows negatives yields
            ' both NumberShouldInteger and NumberShouldPositive.
            If Val(Me.InputString) < 0 Then
                If Me.PriAllowNegative = False Then
                    anISError.Add(Me.Caption, ErrorType.NumberShouldPositive)
                End If
            End If

        End If
        Return anISError
    End Function

    Public ReadOnly Property MyType() As NumberType
        Get
            Return Me.PriType
        End Get
    End Property
End Class
End Namespace
