' A text field over ISField whose Verify adds a required-text rule, controlled by AllowZeroLength,
' on top of the base checks. An AutoTrim setting is fixed at construction and exposed read-only.
' In every constructor both settings default to True.
Namespace QuabeTec
    Public Class ISString
        Inherits ISField

        Public AllowZeroLength As Boolean
        ''' <summary>
        ''' Set only by the constructors, so AutoTrim cannot change after the object is created.
        ''' </summary>
        Private PriAutoTrim As Boolean
        ReadOnly Property AutoTrim As Boolean
            Get
                Return (PriAutoTrim)
            End Get
        End Property

        Public Overrides Function Verify() As ISError
            Dim a As ISError = MyBase.Verify()
            If IsNull And AllowNull Then
                Return a
            End If
            ' Returns at the first base error, so text that fails the base checks never also gets
            ' the required-text error.
            If a.Size > 0 Then
                Return a
            End If
            ' Whitespace counts as empty: with AllowZeroLength False, an input of three spaces
            ' trims to an empty string and is reported.
            If AllowZeroLength = False AndAlso Trim(InputString) = "" Then
                a.Add(Caption, ErrorType.StringNeedToInput)
            End If
            Return a
        End Function

        Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAllowZeroLength As Boolean = True, Optional ByVal myAutoTrim As Boolean = True)
            MyBase.New(aISTable, myFieldname, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            AllowZeroLength = myAllowZeroLength
            PriAutoTrim = myAutoTrim
        End Sub

        ''' <summary>
        ''' The Integer only selects this overload. The name defaults to an empty string, which
        ''' leaves the base constructor's name and alias in place.
        ''' </summary>
        Public Sub New(ByVal dummy As Integer, ByVal aISTable As ISTable, ByVal myCaptionname As String, Optional ByVal myFieldname As String = "", Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAllowZeroLength As Boolean = True, Optional ByVal myAutoTrim As Boolean = True)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            If myFieldname <> "" Then
                SetName(myFieldname)
                SetAlias(myFieldname)
            End If
            AllowZeroLength = myAllowZeroLength
            PriAutoTrim = myAutoTrim
        End Sub

        Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False, Optional ByVal myAllowZeroLength As Boolean = True, Optional ByVal myAutoTrim As Boolean = True)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            AllowZeroLength = myAllowZeroLength
            PriAutoTrim = myAutoTrim
        End Sub
    End Class
End Namespace
