''' <summary>A connection that runs nothing: it keeps the SQL it is given and answers each query
''' with Rows empty rows, none by default, so the library's SQL can be read offline.</summary>
Public Class SqlLog
    Inherits ISConnection
    Public ReadOnly Sql As New List(Of String)
    Public Rows As Integer

    Public Sub New(ByVal t As DatabaseType)
        DBVersion = New DatabaseVersion(t)
    End Sub

    Public Overrides Function Query(ByVal l As String, ByVal t As DataTable) As DataTable
        Sql.Add(l)
        For i = 1 To Rows
            t.Rows.Add(t.NewRow())
        Next
        Return t
    End Function

    Public Overrides Sub Execute(ByVal c As String, Optional ByVal MustThrowException As Boolean = False, Optional ByVal writelog As Boolean = True)
        Sql.Add(c)
    End Sub
End Class
