' Defines a table that stores an integer Width for each combination of form, grid, field, user and
' parameter name. Its table name is a literal rather than an LW lookup, and it is built with no
' ISystem.
Imports FXClientUDLL.QuabeTec

Public Class DataGridWidthMemoize1
    Inherits ISTable
    Friend Sub New()
        MyBase.New("DataGridWidthMemoize", Nothing)
    End Sub
    Friend Sub TryCreateTable(ByVal cc As ISConnection)
        ' Any exception from CreateTable is caught and dropped, so the caller gets no sign of
        ' whether the table was created.
        Try
            cc.CreateTable(Me)
        Catch ex As Exception
        End Try
    End Sub
    Public FormName As ISString = New ISString(Me, "FormName", "FormName", "", False, True, True, True)
    Public DatagridName As ISString = New ISString(Me, "DatagridName", "DatagridName", "", False, True, True, True)
    Public FieldName As ISString = New ISString(Me, "FieldName", "FieldName", "", False, True, True, True)
    Public UserName As ISString = New ISString(Me, "UserName", "UserName", "", False, True, True, True)
    Public ParameterName As ISString = New ISString(Me, "ParameterName", "ParameterName", "", False, True, True, True)
    Public Width As ISNumber = New ISNumber(Me, "Width", "Width", NumberType.IntegerNumber, False, False, False, False, False, False)
End Class
