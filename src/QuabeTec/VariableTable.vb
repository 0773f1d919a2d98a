Namespace QuabeTec
''' <summary>
''' A table of named values, one row each: the name is the primary key. The fields are named by the
''' subclass's GiveFieldNameAndAlias, so the base does not activate them.
''' </summary>
Public Class VariableTable
    Inherits ISTable
    Public VariableName As New ISString("VariableName", Me, "", False, True, True, True)
    Public VariableValue As New ISString("VariableValue", Me, "", True, False, True, True)

    Public Sub New(ByVal tableName As String, ByVal mysys As ISystem)
        MyBase.New(tableName, tableName, mysys)
    End Sub

    ''' <summary>Updates the row when the name exists, else inserts it.</summary>
    Public Overridable Sub SetValue(ByVal name As String, ByVal value As String, ByVal c As ISConnection)
        VariableName.InputString = name
        VariableValue.InputString = value
        If c.PrimaryKeyExist(Me) Then
            c.UpdateRecordWithoutTransaction(Me).ListError()
        Else
            c.InsertRecord(Me).ListError()
        End If
    End Sub

    Public Function GetValue(ByVal name As String, ByVal c As ISConnection) As String
        Dim w As New ISConcatAnd
        w.Add(New ISOperator(VariableName, name, OperatorType.Equal, False))
        Return GetValue(name, c.Query(Me, w))
    End Function

    ''' <summary>Reads an already loaded table of these rows; Nothing when the name has no row.</summary>
    Public Function GetValue(ByVal name As String, ByVal dt As DataTable) As String
        For Each r As DataRow In dt.Rows
            If CheckNull(r(VariableName.Alias)) = name Then Return CheckNullToNothing(r(VariableValue.Alias))
        Next
        Return Nothing
    End Function
End Class
End Namespace
