''' <summary>A connection that runs nothing: it keeps the SQL it is given and answers with empty
''' tables, so the library's SQL can be read offline.</summary>
Public Class SqlLog
    Inherits ISConnection
    Public ReadOnly Sql As New List(Of String)

    Public Sub New(ByVal t As DatabaseType)
        DBVersion = New DatabaseVersion(t)
    End Sub

    Public Overrides Function Query(ByVal l As String, ByVal t As DataTable) As DataTable
        Sql.Add(l)
        Return t
    End Function

    Public Overrides Sub Execute(ByVal c As String, Optional ByVal MustThrowException As Boolean = False, Optional ByVal writelog As Boolean = True)
        Sql.Add(c)
    End Sub
End Class
