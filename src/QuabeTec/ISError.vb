' Collects validation errors as parallel message and code arrays and shows them to the user.
' Entries are 1-based: Add grows both arrays with ReDim Preserve and writes slot n, so index 0 is
' never filled and n is the highest used index. Concatenate appends another collection's entries
' and Clone copies them into a new instance. ListError shows each entry through ToUserMessage,
' which turns a code and its message into the displayed text.
Namespace QuabeTec
'@Class ISError
Public Class ISError
#Region "Behaviors"
    ''' <summary>
    ''' Messages and codes share indexes, so slot i of each array describes the same error.
    ''' </summary>
    Private myErrorMessage() As String
    Private myErrorCode() As ErrorType
    ''' <summary>
    ''' Number of stored errors. It is public, so it must match the arrays' filled range for
    ''' ErrorMessage, ErrorCode and the loops to stay in bounds.
    ''' </summary>
    Public n As Integer
    '@begin_replace_sentence
    Public Overridable Function ToUserMessage(ByVal ErrorMessage As String, ByVal ErrorCode As ErrorType) As String
        Dim MyResult As String
        MyResult = ""
        ' Each known code selects its text from the same-named SF.LW member, passing SF.LW.L. A
        ' code with no branch leaves the result empty.
        If ErrorCode = ErrorType.BooleanShouldTrueOrFalse Then
            MyResult = SF.LW.ISBooleanShouldTrueOrFalse(SF.LW.L)
        End If
        If ErrorCode = ErrorType.DateTimeShouldDateFormat Then
            MyResult = SF.LW.ISDateTimeShouldDateFormat(SF.LW.L)
        End If
        If ErrorCode = ErrorType.DeleteOtherTableReferThisRecord Then
            MyResult = SF.LW.ISDeleteOtherTableReferThisRecord(SF.LW.L)
        End If
        If ErrorCode = ErrorType.DeletePrimaryKeyNotExist Then
            MyResult = SF.LW.ISDeletePrimaryKeyNotExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.GetFromDatabasetoInputStringPrimaryKeyNotExist Then
            MyResult = SF.LW.ISGetFromDatabasetoInputStringPrimaryKeyNotExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.QuabeTecUserError Then
            ' A user error shows its own message as given, with no looked-up text.
            MyResult = ErrorMessage
        End If
        If ErrorCode = ErrorType.InsertPrimaryAlreadyExist Then
            MyResult = SF.LW.ISInsertPrimaryAlreadyExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.NullIsNotAllow Then
            MyResult = SF.LW.ISNullIsNotAllow(SF.LW.L)
        End If
        If ErrorCode = ErrorType.NumberShouldInteger Then
            MyResult = SF.LW.ISNumberShouldInteger(SF.LW.L)
        End If
        If ErrorCode = ErrorType.NumberShouldNumberFormat Then
            MyResult = SF.LW.ISNumberShouldNumberFormat(SF.LW.L)
        End If
        If ErrorCode = ErrorType.NumberShouldPositive Then
            MyResult = SF.LW.ISNumberShouldPositive(SF.LW.L)
        End If
        If ErrorCode = ErrorType.StringNeedToInput Then
            MyResult = SF.LW.ISStringNeedToInput(SF.LW.L)
        End If
        If ErrorCode = ErrorType.UpdateIncludePrimaryKeyPrimaryKeyAlreadyExist Then
            MyResult = SF.LW.ISUpdateIncludePrimaryKeyPrimaryKeyAlreadyExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.UpdatePrimaryKeyNotExist Then
            MyResult = SF.LW.ISUpdatePrimaryKeyNotExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.VerifyTableForeignKeyNotExist Then
            MyResult = SF.LW.ISVerifyTableForeignKeyNotExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.EnumInputStringNotExist Then
            MyResult = SF.LW.ISEnumInputStringNotExist(SF.LW.L)
        End If
        If ErrorCode = ErrorType.Unknown Then
            MyResult = SF.LW.ISUnknown(SF.LW.L)
        End If
        If ErrorCode = ErrorType.NoDescription Then
            MyResult = SF.LW.ISNoDescription(SF.LW.L)
        End If
        ' Fills {0} with ErrorMessage. For example, a text "{0} is required" with message "Price"
        ' gives "Price is required". Texts without {0} come back unchanged.
        Return MyResult.Replace("{0}", ErrorMessage)
    End Function


    '@begin_replace_sentence
    Public Overridable Function ListError() As Boolean
        Dim MyResult As Boolean
        Dim i As Integer
        MyResult = False
        ' Shows one WPF message box for each entry from 1 to n. When n is 0 nothing is shown and
        ' False is returned.
        For i = 1 To n

            System.Windows.MessageBox.Show(ToUserMessage(myErrorMessage(i), myErrorCode(i)))
            MyResult = True
        Next
        Return MyResult
    End Function
    '@begin_replace_sentence
    '@begin_argument_name noerror
    Public Overridable Function ListError(ByVal noerror As String) As Boolean
        Dim i As Integer
        ' On an empty collection the caller's noerror text is shown instead and False is returned.
        ' Otherwise the method returns True after every entry has been shown.
        If n = 0 Then
            System.Windows.MessageBox.Show(noerror)
            Return False
        End If
        For i = 1 To n
            System.Windows.MessageBox.Show(ToUserMessage(myErrorMessage(i), myErrorCode(i)))
        Next
        Return True
    End Function
    '@begin_replace_sentence
    Public Overridable Sub Clone(ByRef Err As ISError)
        ' Replaces the caller's variable with a new plain ISError, so a subclass instance clones
        ' to the base type. The new arrays get upper bound n, and slot 0 stays empty.
        Err = New ISError()
        Err.n = n
        ReDim Err.myErrorCode(n)
        ReDim Err.myErrorMessage(n)
        Dim i As Integer
        For i = 1 To n
            Err.myErrorCode(i) = myErrorCode(i)
            Err.myErrorMessage(i) = myErrorMessage(i)
        Next
    End Sub
    Public Function ErrorMessage(ByVal i As Integer) As String
        Return Me.myErrorMessage(i)
    End Function
    '@begin_replace_sentence
    '@begin_argument_name i
    Public Function ErrorCode(ByVal i As Integer) As ErrorType
        Return Me.myErrorCode(i)
    End Function

    '@begin_replace_sentence
    Public Overridable Sub Add(ByVal m As String, ByVal co As ErrorType)
        ' Growing to upper bound n keeps slot 0 spare. After two Adds on a new object, n is 2, the
        ' arrays have bounds 0 to 2, and the entries sit at 1 and 2.
        n = n + 1
        ReDim Preserve Me.myErrorMessage(n)
        ReDim Preserve myErrorCode(n)
        Me.myErrorMessage(n) = m
        Me.myErrorCode(n) = co
    End Sub

    '@begin_replace_sentence
    Public Overridable Sub Clear()
        ' Resets to one unused slot rather than Nothing, so later Add calls extend a real array.
        n = 0
        ReDim Me.myErrorMessage(n)
        ReDim Me.myErrorCode(n)
    End Sub
    '@begin_replace_sentence
    Public Function Size() As Integer
        Return n
    End Function
    '@begin_replace_sentence
    Public Overridable Sub Concatenate(ByVal a As ISError)
        ' Both arrays grow first, and n is updated only after the loop, because the copy targets n
        ' + i from the old count. With n = 2 and a.Size() = 3, a's entries land at 3, 4 and 5, and
        ' n becomes 5.
        ReDim Preserve Me.myErrorMessage(n + a.Size())
        ReDim Preserve Me.myErrorCode(n + a.Size())
        Dim i As Integer
        For i = 1 To a.Size()
            Me.myErrorMessage(n + i) = a.ErrorMessage(i)
            Me.myErrorCode(n + i) = a.ErrorCode(i)
        Next
        n = n + a.Size()
    End Sub

    Public Sub New()
        ' The arrays stay Nothing until the first Add or Clear. ReDim Preserve in Add works on a
        ' Nothing array.
        n = 0
    End Sub
#End Region
End Class
'@end_Class ISError
End Namespace
