' Two date field types over ISField. Both accept any input that Visual Basic's IsDate recognises,
' and both skip the date test for a null value when nulls are allowed. ISDateTime also records an
' IncludeTime flag chosen at construction. ISDateTimeIncludeTime has only the validation and a
' single constructor.
Namespace QuabeTec
    Public Class ISDateTime
        Inherits ISField
        ''' <summary>
        ''' Set by the first and third constructors. The Integer-led constructor leaves it at its
        ''' default of False.
        ''' </summary>
        Public IncludeTime As Boolean

        Public Overrides Function Verify() As ISError
            Dim a As ISError = MyBase.Verify()
            ' A permitted null skips the date test, but any errors already added by the base check
            ' are still returned.
            If IsNull And AllowNull Then
                Return a
            End If
            ' IsDate depends on the current culture, so the same text can pass on one machine and
            ' fail on another.
            If IsDate(InputString) = False Then
                a.Add(Caption, ErrorType.DateTimeShouldDateFormat)
            End If
            Return a
        End Function

        Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, Optional ByVal myIncludeTime As Boolean = False, Optional ByVal myDefaultInputString As String = "0", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myFieldname, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            IncludeTime = myIncludeTime
        End Sub

        ''' <summary>
        ''' The Integer argument only selects this overload. Unlike the other two constructors, this
        ''' one defaults the input to an empty string and does not set IncludeTime. A Nothing or
        ''' empty name keeps the base constructor's name.
        ''' </summary>
        Public Sub New(ByVal dummy As Integer, ByVal aISTable As ISTable, ByVal myCaptionname As String, Optional ByVal myFieldname As String = Nothing, Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            If myFieldname <> "" Then
                SetName(myFieldname)
                SetAlias(myFieldname)
            End If
        End Sub

        Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, Optional ByVal myIncludeTime As Boolean = False, Optional ByVal myDefaultInputString As String = "0", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            IncludeTime = myIncludeTime
        End Sub
    End Class

    Public Class ISDateTimeIncludeTime
        Inherits ISField

        Public Overrides Function Verify() As ISError
            Dim a As ISError = MyBase.Verify()
            If IsNull And AllowNull Then
                Return a
            End If
            If IsDate(InputString) = False Then
                a.Add(Caption, ErrorType.DateTimeShouldDateFormat)
            End If
            Return a
        End Function

        Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myFieldname, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
        End Sub
    End Class
End Namespace
