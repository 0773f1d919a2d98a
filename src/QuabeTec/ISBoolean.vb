' A Boolean field stored as text. The value lives in the inherited InputString and is read and
' written as the words true and false, and Verify rejects anything else. The three constructors
' differ only in argument order and in whether the field name is given.
Namespace QuabeTec
    Public Class ISBoolean
        Inherits ISField

        ''' <summary>
        ''' Runs the base checks first and adds to the same error list, so a caller sees base errors
        ''' and this one together. The test ignores case: TRUE passes, while 1 or yes is reported.
        ''' </summary>
        Public Overrides Function Verify() As ISError
            Dim a As ISError = MyBase.Verify()
            If LCase(InputString) = "true" Or LCase(InputString) = "false" Then
            Else
                a.Add(Caption, ErrorType.BooleanShouldTrueOrFalse)
            End If
            Return a
        End Function

        Public Sub New(ByVal aISTable As ISTable, ByVal myFieldname As String, ByVal myCaptionname As String, Optional ByVal myDefaultInputString As String = "false", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myFieldname, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
        End Sub

        ''' <summary>
        ''' The leading Integer only makes this signature differ from the first constructor, and its
        ''' value is never read. A Nothing or empty name compares equal to "" in Visual Basic, so it
        ''' leaves the base constructor's name and alias in place.
        ''' </summary>
        Public Sub New(ByVal dummy As Integer, ByVal aISTable As ISTable, ByVal myCaptionname As String, Optional ByVal myFieldname As String = Nothing, Optional ByVal myDefaultInputString As String = "false", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
            If myFieldname <> "" Then
                SetName(myFieldname)
                SetAlias(myFieldname)
            End If
        End Sub

        Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, Optional ByVal myDefaultInputString As String = "", Optional ByVal myAllowNull As Boolean = False, Optional ByVal myIsPrimary As Boolean = False)
            MyBase.New(aISTable, myCaptionname, myAllowNull, myIsPrimary, myDefaultInputString)
        End Sub

        ''' <summary>
        ''' Any text other than true, in any case, reads as False, so blank or invalid input also
        ''' gives False.
        ''' </summary>
        Property Value() As Boolean
            Get
                Return LCase(InputString) = "true"
            End Get
            Set(ByVal newValue As Boolean)
                If newValue = True Then
                    InputString = "true"
                Else
                    InputString = "false"
                End If
            End Set
        End Property
    End Class
End Namespace
