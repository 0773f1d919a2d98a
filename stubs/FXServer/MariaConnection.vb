' Part of the plain stand-in for the FX server (stubs/FXServer): its database access, the
' library's own ISConnection over MariaDB (MySqlConnector), in the MySqlV4_1 dialect.
Public Class MariaConnection
    Inherits ISConnection
    Private ReadOnly Conn As MySqlConnection
    Private Tx As MySqlTransaction
    Private Depth As Integer

    Public Sub New(ByVal connectionString As String)
        DBVersion = New DatabaseVersion(DatabaseType.MySqlV4_1)
        ' LastInsertID asks @@identity only for ODBC connections; MariaDB answers it as well.
        CT = ConnectionType.ODBC
        Conn = New MySqlConnection(connectionString)
        Conn.Open()
        ' The client builds raw SQL (views, unions) in its own Access dialect, which quotes aliases
        ' with []: MariaDB reads those in MSSQL mode.
        Command("set session sql_mode = concat(@@sql_mode, ',MSSQL')").ExecuteNonQuery()
    End Sub

    Private Shared ReadOnly AccessTypes As New Dictionary(Of String, String) From {
        {"text", "varchar(255)"}, {"long", "int"}, {"currency", "decimal(19,4)"}, {"decimal", "decimal(18,0)"},
        {"yesno", "bool"}, {"autoincrement", "int auto_increment"}}
    Private Shared ReadOnly Units As New Dictionary(Of String, String) From {
        {"s", "second"}, {"m", "minute"}, {"h", "hour"}, {"d", "day"}, {"M", "month"}, {"y", "year"}}
    ' dateadd ('u',n,d): n runs to the first comma outside brackets, d to the closing bracket.
    Private Shared ReadOnly AccessDateAdd As New Regex("dateadd \('(\w)',(?<n>(?>[^(),]+|\((?<o>)|\)(?<-o>)|(?(o),|(?!)))*),(?<d>(?>[^()]+|\((?<o>)|\)(?<-o>))*)(?(o)(?!))\)", RegexOptions.IgnoreCase)

    ''' <summary>The Access constructs that the client's AccessV dialect writes into raw SQL, as
    ''' MariaDB reads them: #date# literals, dateadd and CREATE TABLE's column types.</summary>
    Public Shared Function FromAccess(ByVal sql As String) As String
        sql = Regex.Replace(sql, "#(\d{4}-\d\d-\d\d(?: \d\d:\d\d:\d\d)?)#", "'$1'")
        Do While AccessDateAdd.IsMatch(sql)
            sql = AccessDateAdd.Replace(sql, Function(x) "DATE_ADD(" & x.Groups("d").Value & ", INTERVAL " & x.Groups("n").Value & " " & Units(x.Groups(1).Value) & ")")
        Loop
        If sql.StartsWith("create table ", StringComparison.OrdinalIgnoreCase) Then
            sql = Regex.Replace(sql, " (text|long|currency|decimal|yesno|autoincrement),", Function(x) " " & AccessTypes(x.Groups(1).Value) & ",")
        End If
        Return sql
    End Function

    Private Function Command(ByVal sql As String) As MySqlCommand
        Dim c As MySqlCommand = Conn.CreateCommand()
        c.CommandText = sql
        c.Transaction = Tx
        Return c
    End Function

    ''' <summary>Fills t's columns by position; a table with no columns takes the result's own.</summary>
    Public Overrides Function Query(ByVal l As String, ByVal t As DataTable) As DataTable
        LatestSql = l
        Using r As MySqlDataReader = Command(l).ExecuteReader()
            If t.Columns.Count = 0 Then
                For i As Integer = 0 To r.FieldCount - 1
                    t.Columns.Add(r.GetName(i), r.GetFieldType(i))
                Next
            End If
            While r.Read()
                Dim row As DataRow = t.NewRow()
                For i As Integer = 0 To Math.Min(r.FieldCount, t.Columns.Count) - 1
                    row(i) = If(r.IsDBNull(i), DBNull.Value, Convert.ChangeType(r.GetValue(i), t.Columns(i).DataType, CultureInfo.InvariantCulture))
                Next
                t.Rows.Add(row)
            End While
        End Using
        Return t
    End Function

    Public Overrides Sub Execute(ByVal c As String, Optional ByVal MustThrowException As Boolean = False, Optional ByVal writelog As Boolean = True)
        LatestExecuteSql = c
        Command(c).ExecuteNonQuery()
    End Sub

    ''' <summary>A transaction begun inside another one joins it.</summary>
    Public Overrides Sub BeginTransaction()
        If Depth = 0 Then Tx = Conn.BeginTransaction()
        Depth += 1
    End Sub

    Public Overrides Sub CommitTransaction()
        If Depth = 0 Then Return
        Depth -= 1
        If Depth = 0 Then
            Tx.Commit()
            Tx = Nothing
        End If
    End Sub

    ''' <summary>Rolls back the whole transaction, however deep.</summary>
    Public Overrides Sub RollBackTransaction()
        If Depth = 0 Then Return
        Depth = 0
        Tx.Rollback()
        Tx = Nothing
    End Sub

    Public Sub Close()
        Conn.Close()
    End Sub
End Class
