Imports FXClientUDLL.QuabeTec
''' <summary>
''' Table definition named DataGridWidthMemoize whose string columns identify a grid column by form,
''' grid, field, user and parameter name. Each field passes Me and its column name to tie it to this
''' table.
''' </summary>
Public Class DataGridWidthMemoize
    Inherits ISTable
    Public FormName As New ISString(Me, "FormName", "FormName", "", False, True, True, True)
    Public DatagridName As New ISString(Me, "DatagridName", "DatagridName", "", False, True, True, True)
    Public FieldName As New ISString(Me, "FieldName", "FieldName", "", False, True, True, True)
    Public UserName As New ISString(Me, "UserName", "UserName", "", False, True, True, True)
    Public ParameterName As New ISString(Me, "ParameterName", "ParameterName", "", False, True, True, True)
    ''' <summary>
    ''' Width is the only numeric column, typed as an integer number.
    ''' </summary>
    Public Width As New ISNumber(Me, "Width", "Width", NumberType.IntegerNumber, False, False, False, False, False, False)

    Private c As ISConnection
    ''' <summary>
    ''' The connection is kept in c, and MySys defaults to Nothing when omitted.
    ''' </summary>
    Friend Sub New(ByVal c As ISConnection, Optional ByVal MySys As ISystem = Nothing)
        MyBase.New("DataGridWidthMemoize", MySys)
        Me.c = c
    End Sub

    ''' <summary>
    ''' Uses the connection passed in rather than the stored c. Any exception from CreateTable is
    ''' swallowed, so a failed creation returns silently with no signal to the caller.
    ''' </summary>
    Friend Sub TryCreateTable(ByVal cc As ISConnection)
        Try
            cc.CreateTable(Me)
        Catch ex As Exception

        End Try
    End Sub

End Class
