' Stores a string field whose text must be one of an enum's member names, and keeps that text in
' step with the member's position in the name list. Both constructors check the enum type and load
' its names through EnumHelper.GetNames. Setting InputString updates the integer, and setting
' EnumIntegerValue writes the matching name back to the base text. Verify adds an error when the
' text is not one of the names. EnumHelper reads an enum's literal fields by reflection and
' returns their values or names.
Namespace QuabeTec
'@Class ISEnumString
'@begin_doc_ignore
Public Class ISEnumString
    Inherits ISString
#Region "Fields"
    ''' <summary>
    ''' Enum member names as returned by EnumHelper.GetNames. A name's index here is the integer
    ''' that EnumIntegerValue, getIntegerValue and RefreshmyValue use, which need not equal the
    ''' enum's own numeric value.
    ''' </summary>
    Protected PriStrings As String()
    Public EnumType As Type
#End Region
#Region "Constructors"
    '@begin_replace_sentence
    Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, ByVal myDefaultInputString As String, ByVal EnumType As Type, Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
        MyBase.New(aISTable, myFieldname, myCaptionname, myDefaultInputString, myAllowNull, myIsPrimary, False, False)
        ' Runs after the base constructor. It throws for a non-enum type before EnumType is
        ' assigned, so EnumType only ever holds an enum.
        ToEnumStringArray(EnumType)
        Me.EnumType = EnumType
    End Sub
    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, ByVal myDefaultInputString As String, ByVal EnumType As Type, Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
        MyBase.New(myCaptionname, aISTable, myDefaultInputString, myAllowNull, myIsPrimary, False, False)
        ToEnumStringArray(EnumType)
        Me.EnumType = EnumType
    End Sub
    Private Sub ToEnumStringArray(ByVal EnumType As Type)
        If EnumType.IsEnum = False Then
            Throw New System.Exception("EnumType must be EnumType")
        End If
        PriStrings = EnumHelper.GetNames(EnumType)
    End Sub
#End Region
#Region "Behaviors"
    ''' <summary>
    ''' Position of the current name in PriStrings. Only the EnumIntegerValue setter and
    ''' RefreshmyValue change it.
    ''' </summary>
    Private myValue As Integer
    '@begin_replace_sentence
    Public Property EnumIntegerValue() As Integer
        Get
            Return Me.myValue
        End Get
        Set(ByVal Value As Integer)
            Me.myValue = Value
            ' Writes the name at index Value through MyBase.InputString, so the overridden setter
            ' and RefreshmyValue do not run again. Value must lie in 0 to PriStrings.Length - 1,
            ' or the array access throws.
            RefreshInputString(Value)
        End Set
    End Property
    '@begin_replace_sentence
    Public Function getIntegerValue(ByVal inputs As String) As Integer
        ' Linear search that returns the first matching index, or -1 when no name matches. For an
        ' enum with members Red and Green, "Green" gives 1 and "Blue" gives -1.
        Dim i As Integer
        For i = 0 To PriStrings.Length - 1
            If inputs = PriStrings(i) Then
                Return i
            End If
        Next
        Return -1
    End Function
    '@begin_replace_sentence
    Public Overrides Function Verify() As ISError
        Dim Result As ISError
        Result = MyBase.Verify()
        ' The enum error is added to whatever the base check found. It is keyed by Caption, so
        ' ISError.ToUserMessage puts the caption in place of {0}.
        If EnumInputStringExist() = False Then
            Result.Add(Caption, ErrorType.EnumInputStringNotExist)
        End If
        Return Result
    End Function
    '@begin_replace_sentence
    Public Function EnumInputStringExist() As Boolean
        Dim i As Integer
        ' A Nothing text counts as existing here, so this check never reports it.
        If MyBase.InputString Is Nothing Then
            Return True
        End If
        For i = 0 To PriStrings.Length - 1
            If MyBase.InputString = PriStrings(i) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Overrides Property InputString() As String
        '@begin_replace_sentence
        Get
            Return MyBase.InputString
        End Get
        '@begin_replace_sentence
        '@begin_argument_name value
        Set(ByVal Value As String)
            MyBase.InputString = Value
            ' Keeps myValue in step with the new text after the base has stored it.
            RefreshmyValue(Value)
        End Set
    End Property
    Private Sub RefreshmyValue(ByVal Inputs As String)
        Dim i As Integer
        ' Scans every name without stopping, so the last match wins. When nothing matches, myValue
        ' keeps its previous value: after index 2 was set, assigning an unknown name leaves
        ' EnumIntegerValue at 2.
        For i = 0 To PriStrings.Length - 1
            If Inputs = PriStrings(i) Then
                Me.myValue = i
            End If
        Next
    End Sub
    '@begin_replace_sentence
    '@begin_argument_name v
    Private Sub RefreshInputString(ByVal v As Integer)
        MyBase.InputString = PriStrings(v)
    End Sub

#End Region
End Class

'@Class EnumHelper
Public NotInheritable Class EnumHelper
    ' This class should never be instantiated.
    Private Sub New()
    End Sub
    Public Shared Function GetValues(Of T)() As T()
        Dim enumType As Type = GetType(T)
        ' Can't use type constraints on value types, so have to do check like this
        If enumType.IsEnum = False Then
            Throw New ArgumentException("Type '" & enumType.Name & "' is not an enum")
        End If
        ' Literal fields are the enum's members. The instance field that holds an enum's
        ' underlying value is not literal, so the filter drops it.
        Dim fields = From field In enumType.GetFields() Where field.IsLiteral Select field
        Dim values As New List(Of T)()
        For Each field In fields
            ' For a static field the object passed to GetValue is ignored, so passing the Type
            ' here works.
            Dim value As Object = field.GetValue(enumType)
            values.Add(CType(value, T))
        Next
        Return values.ToArray()

    End Function
    Public Shared Function GetValues(ByVal enumType As Type) As Object()
        ' Can't use type constraints on value types, so have to do check like this
        If enumType.IsEnum = False Then
            Throw New ArgumentException("Type '" & Convert.ToString(enumType.Name) & "' is not an enum")
        End If
        Dim fields = From field In enumType.GetFields() Where field.IsLiteral Select field
        Dim values As New List(Of Object)()
        For Each field In fields
            Dim value As Object = field.GetValue(enumType)
            values.Add(value)
        Next

        Return values.ToArray()
    End Function
    Public Shared Function GetNames(ByVal enumType As Type) As String()
        If Not enumType.IsEnum Then
            Throw New ArgumentException("Type '" & Convert.ToString(enumType.Name) & "' is not an enum")
        End If
        ' Uses the same literal-field filter as GetValues, so only member names are returned.
        Dim fields = From [field] In enumType.GetFields() Where [field].IsLiteral Select [field]
        Dim names As New List(Of [String])()
        For Each [field] In fields
            Dim name As [String] = [field].Name
            names.Add(name)
        Next
        Return names.ToArray()

    End Function
End Class
End Namespace
'@end_doc_ignore
'@end_Class ISEnumString
