' Defines one data field (name, caption, alias, nullability, default value) and holds its current
' input string alongside the string it is compared to as the database value. Each constructor
' validates its arguments and passes the field to its table's AddField before storing the
' definition. SetName, SetCaption and SetAlias walk up to the top-most parent table and refuse to
' change anything once that table has FieldsActivated set. Verify checks nullability and
' subclasses add their own rules, while IsDifferentFromDatabase compares the two strings.
Namespace QuabeTec
Public Class ISField

    ''' <summary>
    ''' Nothing here means the field is null, and Reset can restore DefaultInputString into it.
    ''' </summary>
    Public PriInputString As String = Nothing


    Public Overridable Property InputString() As String
        Get
            Return PriInputString
        End Get
        Set(ByVal value As String)
            PriInputString = value
        End Set
    End Property

    Public ReadOnly Property IsNull() As Boolean
        Get
            ' Goes through the overridable InputString property, so a subclass override decides
            ' what counts as null.
            Return InputString Is Nothing
        End Get
    End Property

    Private myName As String

    Public ReadOnly Property Name() As String
        Get
            Return myName
        End Get
    End Property


    Private myCaption As String

    Public ReadOnly Property Caption() As String
        Get
            Return myCaption
        End Get
    End Property

    Private myAlias As String

    Public ReadOnly Property [Alias]() As String
        Get
            Return myAlias
        End Get
    End Property


    Private myParentTable As ISTable

    Public ReadOnly Property ParentTable() As ISTable
        Get
            Return myParentTable
        End Get
    End Property

    Private myAllowNull As Boolean

    Public ReadOnly Property AllowNull() As Boolean
        Get
            Return myAllowNull
        End Get
    End Property

    Public DefaultInputString As String


    Public Sub SetAlias(ByVal [Alias] As String)

        If FindTopMostParent.FieldsActivated = True Then
            Throw New Exception("SetAlias is not availiable after its TopMostParentTable's FieldsActivated is true")
        End If

        ' Same character rule as the named constructor: any space or hyphen throws, but an empty
        ' alias passes.
        For i = 0 To [Alias].Length - 1
            If [Alias](i) = " " Then
                Throw New Exception("You cannot give a field with space!")
            End If
            If [Alias](i) = "-" Then
                Throw New Exception("You cannot give a field with ""-""!")
            End If
        Next

        myAlias = [Alias]
    End Sub

    Public Sub SetCaption(ByVal Caption As String)

        If FindTopMostParent.FieldsActivated = True Then
            Throw New Exception("SetCaption is not availiable after its TopMostParentTable's FieldsActivated is true")
        End If


        myCaption = Caption
    End Sub

    Public Sub SetName(ByVal Name As String)

        If FindTopMostParent.FieldsActivated = True Then
            Throw New Exception("SetName is not availiable after its TopMostParentTable's FieldsActivated is true")
        End If


        myName = Name
    End Sub


    ''' <summary>
    ''' Follows ParentTable links until it reaches a table whose ParentTable is Nothing; it needs
    ''' the field's ParentTable to be set, which both constructors do.
    ''' </summary>
    Public Function FindTopMostParent() As ISTable
        Dim aISTable As ISTable
        aISTable = ParentTable
        While Not aISTable.ParentTable Is Nothing
            aISTable = aISTable.ParentTable
        End While
        Return aISTable
    End Function

    Protected Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, ByVal myAllowNull As Boolean, ByVal myIsPrimary As Boolean, ByVal myDefaultInputString As String)
        ' An empty name runs zero iterations here and is caught by the empty check below instead.
        For i = 0 To myFieldname.Length - 1
            If myFieldname(i) = " " Then
                Throw New Exception("You cannot give a field with space!")
            End If
            If myFieldname(i) = "-" Then
                Throw New Exception("You cannot give a field with ""-""!")
            End If
        Next

        If myFieldname = "" Then
            Throw New Exception("You must give a field name!")
        End If


        ' Trim makes a whitespace-only caption fail too.
        If Trim(myCaptionname) = "" Then
            Throw New Exception("You must give a caption name!")
        End If


        ' Validation runs first, so invalid input throws before the field is registered; during
        ' AddField, Name, Caption and ParentTable are still unset.
        aISTable.AddField(Me, myIsPrimary)

        myParentTable = aISTable
        myCaption = myCaptionname
        myName = myFieldname
        ' The alias starts out equal to the field name.
        myAlias = myFieldname
        Me.myAllowNull = myAllowNull
        Me.DefaultInputString = myDefaultInputString
    End Sub

    ''' <summary>
    ''' Nameless constructor: name and alias stay empty until SetName or SetAlias is called.
    ''' </summary>
    Protected Sub New(ByVal aISTable As ISTable, ByVal myCaptionname As String, ByVal myAllowNull As Boolean, ByVal myIsPrimary As Boolean, ByVal myDefaultInputString As String)

        If Trim(myCaptionname) = "" Then
            Throw New Exception("You must give a caption name!")
        End If


        aISTable.AddField(Me, myIsPrimary)

        myParentTable = aISTable
        myCaption = myCaptionname
        myName = ""
        myAlias = ""
        Me.myAllowNull = myAllowNull
        Me.DefaultInputString = myDefaultInputString
    End Sub

    ''' <summary>
    ''' Always returns an ISError object, empty when the field passes, so callers test its Size
    ''' rather than Nothing.
    ''' </summary>
    Public Overridable Function Verify() As ISError
        Dim anISError As New ISError
        If Me.IsNull = True And Me.AllowNull = False Then
            anISError.Add(Me.Caption, ErrorType.NullIsNotAllow)
        End If
        Return anISError
    End Function

    Public Function IsDifferentFromDatabase() As Boolean
        ' Both null counts as equal, and exactly one null counts as different.
        If Me.InputString Is Nothing And Me.FromDatabaseInputString Is Nothing Then Return False
        If Me.InputString Is Nothing Then Return True
        If Me.FromDatabaseInputString Is Nothing Then Return True
        ' Boolean fields compare case-insensitively, so "True" against "true" gives False; other
        ' types use plain string equality, so "1.0" against "1" gives True.
        If TypeOf Me Is ISBoolean Then
            If LCase(Me.InputString) = LCase(Me.FromDatabaseInputString) Then
                Return False
            Else
                Return True
            End If
        End If

        If Me.InputString = Me.FromDatabaseInputString Then Return False
        Return True
    End Function

    Public Sub GetInput()

    End Sub


    Public Sub GiveOutput()

    End Sub

    Public Sub Reset()
        Me.InputString = Me.DefaultInputString
    End Sub

    Public Sub SetDefaultInputString(ByVal a As String)
        Me.DefaultInputString = a
    End Sub

    ''' <summary>
    ''' Baseline string that IsDifferentFromDatabase compares InputString against.
    ''' </summary>
    Public FromDatabaseInputString As String


    Friend NotFound As Boolean

End Class
End Namespace
