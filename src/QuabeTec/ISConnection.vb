Imports System
Imports System.Globalization
Imports Silverlight
Imports RSAS

Namespace QuabeTec

''' <summary>
''' Turns ISTable, ISView, ISSelectArray and ISExpression objects into SQL text for the dialect in
''' DBVersion. The query and statement builders end by calling one of two overridable primitives:
''' Query(String, DataTable) for reads and Execute for statements that return no rows.
''' </summary>
Public Class ISConnection
    ''' <summary>
    ''' Query(ISTable, ISSelectArray, ...) sets this to the generated SQL before running it, so it
    ''' holds the text of the last table query even if running that query throws.
    ''' </summary>
    Public LatestSql As String

    ''' <summary>
    ''' Only LastInsertID reads this, and only the ODBC value lets it return an ID.
    ''' </summary>
    Public CT As ConnectionType
    Public MySQL1 As Boolean
    ''' <summary>
    ''' The dialect descriptor passed to every generator. DBType chooses between AccessV, MySqlV3_23
    ''' and MySqlV4_1, and GetDatabasetype separates MySql from the other databases.
    ''' </summary>
    Public DBVersion As DatabaseVersion
    Public LatestExecuteSql As String
    ''' <summary>
    ''' Selects every field of t, in the order of t.Fields, and passes the call to the
    ''' table-and-select overload with the same where, order, group and distinct arguments.
    ''' </summary>
    Public Overloads Function Query(ByVal t As ISTable, _
            Optional ByVal WhereStatement As ISExpression = Nothing, _
            Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
            Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, _
            Optional ByVal IsDistinct As Boolean = False, _
            Optional ByVal dt As DataTable = Nothing) As DataTable
        Dim i As Integer
        If t Is Nothing Then
            Throw New Exception("t cannot nothing")
        End If
        Dim s As New ISSelectArray
        ' The collections are 1-based, running from elements(1) to elements(Size). A table with no
        ' fields gives an empty select array, and the result table then has no columns.
        For i = 1 To t.Fields.Size
            s.Add(t.Fields.elements(i))
        Next

        Return Query(t, s, WhereStatement, OrderStatement, GroupbyStatement, IsDistinct)
    End Function

    ''' <summary>
    ''' For a view, ViewGenerate gets Nothing as the select list. The SQL goes through the
    ''' plain-text overload, so no typed columns are prepared first.
    ''' </summary>
    Public Overloads Function Query(ByVal v As ISView, _
            Optional ByVal WhereStatement As ISExpression = Nothing, _
            Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
            Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, _
            Optional ByVal IsDistinct As Boolean = False, _
            Optional ByVal dt As DataTable = Nothing) As DataTable
        If v Is Nothing Then
            Throw New Exception("t cannot nothing")
        End If
        Return Query(ViewGenerate(v, DBVersion, Nothing, WhereStatement, OrderStatement, GroupbyStatement, IsDistinct))
    End Function

    ''' <summary>
    ''' static query 
    ''' </summary>
    Public Overloads Function Query(ByVal SelectStatement As ISSelectArray, _
            Optional ByVal WhereStatement As ISExpression = Nothing, _
            Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
            Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, _
            Optional ByVal IsDistinct As Boolean = False) As DataTable
        Dim i As Integer
        Dim Found As Boolean = False
        Dim IsQueryByTable As Boolean
        Dim t As ISTable
        Dim v As ISView
        ' Scans the items in order and stops at the first one whose expression refers to any
        ' field. For example, items [constant, Orders field, view field] stop at item 2, and the
        ' table route is taken. Later items are not checked against that choice.
        For i = 1 To SelectStatement.Size
            Dim f1 As ISFieldArray = SelectStatement.elements(i).SelectPart.ConstructFieldList
            Dim fv1 As ISViewFieldArray = SelectStatement.elements(i).SelectPart.ConstructViewFieldList
            ' Table fields are tested before view fields, so an item that holds both takes the
            ' table route.
            If f1.Size > 0 Then
                ' The table used for the whole query is what FindTopMostParent returns for the
                ' first field found.
                t = f1.elements(1).FindTopMostParent
                IsQueryByTable = True
                Found = True
                Exit For
            End If
            If fv1.Size > 0 Then
                v = fv1.elements(1).ParentView
                IsQueryByTable = False
                Found = True
                Exit For
            End If
        Next
        ' Reached when no item refers to a field, for example when every item is a constant or the
        ' array is empty.
        If Found = False Then
            Throw New Exception("you must input at least one select that include an ISField or an ISViewField!")
        End If
        If IsQueryByTable Then
            Return Query(t, SelectStatement, WhereStatement, OrderStatement, GroupbyStatement, IsDistinct)
        Else
            Return Query(ViewGenerate(v, DBVersion, SelectStatement, WhereStatement, OrderStatement, GroupbyStatement, IsDistinct))
        End If
    End Function

    ''' <summary>
    ''' The main typed read. It generates the SQL, records it in LatestSql, and prepares a DataTable
    ''' whose columns are named by each item's Alias and typed by its ExpressionType. The SQL and
    ''' the table then go to Query(String, DataTable).
    ''' </summary>
    Public Overridable Overloads Function Query(ByVal t As ISTable, _
        ByVal SelectStatement As ISSelectArray, _
        Optional ByVal WhereStatement As ISExpression = Nothing, _
        Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
        Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, _
        Optional ByVal IsDistinct As Boolean = False) As DataTable
        Dim i As Integer
        If SelectStatement Is Nothing Then
            Throw New Exception("SelectStatement cannot nothing")
        End If
        Dim SQL As String
        SQL = QueryString(DBVersion, t, SelectStatement, WhereStatement, OrderStatement, GroupbyStatement, IsDistinct)
        Me.LatestSql = SQL

        Dim dt As New DataTable

        ' Columns are added in select order, so column i-1 belongs to select item i. GetField
        ' depends on this when it reads dt.Rows(0).Item(i - 1).
        For i = 1 To SelectStatement.Size
            Dim dc As DataColumn
            ' Column types are mapped as follows: WithBoolean to Boolean, WithDate and
            ' WithDateTime to Date, WithNumber to Long, WithFloat to Decimal, and WithString to
            ' String.
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithBoolean Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(Boolean))
                ' When the item uses its field's constant default, DefaultInputString is parsed as
                ' the column's DefaultValue. A parse failure is swallowed, so the column simply
                ' has no default. For example, "abc" on a WithNumber item leaves DefaultValue
                ' unset.
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = Boolean.Parse(SelectStatement.elements(i).SelectPart.MyField.DefaultInputString)
                    Catch ex As Exception

                    End Try
                End If
            End If
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithDate Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(Date))
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = Date.Parse(SelectStatement.elements(i).SelectPart.MyField.DefaultInputString)
                    Catch ex As Exception

                    End Try
                End If
            End If
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithDateTime Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(Date))
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = Date.Parse(SelectStatement.elements(i).SelectPart.MyField.DefaultInputString)
                    Catch ex As Exception

                    End Try
                End If
            End If
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithNumber Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(Long))
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = Long.Parse(SelectStatement.elements(i).SelectPart.MyField.DefaultInputString)
                    Catch ex As Exception

                    End Try
                End If
            End If
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithFloat Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(Decimal))
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = Decimal.Parse(SelectStatement.elements(i).SelectPart.MyField.DefaultInputString)
                    Catch ex As Exception
                    End Try
                End If
            End If
            If SelectStatement.elements(i).SelectPart.ExpressionType = basetype.WithString Then
                dc = New DataColumn(SelectStatement.elements(i).Alias, GetType(String))
                If SelectStatement.elements(i).SelectPart.CFV = ConstantFieldValue.UseConstantDefaultValue Then
                    Try
                        dc.DefaultValue = SelectStatement.elements(i).SelectPart.MyField.DefaultInputString
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Columns are fixed before any rows arrive, so the rows that come back are stored
            ' under these names and types.
            dt.Columns.Add(dc)
        Next

        ' Hands both the SQL and the pre-typed table to the overridable primitive.
        Return Query(SQL, dt)
    End Function

    ''' <summary>
    ''' A raw SQL read into an empty DataTable. Any columns come from whatever Query(String,
    ''' DataTable) adds.
    ''' </summary>
    Public  Overloads Function Query(ByVal l As String) As DataTable
        Dim d As New DataTable
        Return Query(l, d)
    End Function
    ''' <summary>
    ''' Every query overload in this class ends here. Callers such as LastInsertID, GetField and
    ''' ForeignTablePrimaryKeyExist index into the returned table's rows.
    ''' </summary>
    Public Overridable Overloads Function Query(ByVal l As String, ByVal t As DataTable) As DataTable
    End Function

    ''' <summary>
    ''' PublicModule.QueryJoin turns the select list and join expression into SQL text, which then
    ''' runs as a raw query.
    ''' </summary>
    Public Overridable Overloads Function QueryJoin(ByVal s As ISSelectArray, ByVal Ex As ISExpression) As Silverlight.DataTable
        Return Query(PublicModule.QueryJoin(DBVersion, s, Ex))
    End Function
    ''' <summary>
    ''' The join delete text comes from PublicModule.DeleteJoin and runs with Execute's defaults:
    ''' exceptions are not forced and logging is on.
    ''' </summary>
    Public Overloads Sub DeleteJoin(ByVal t As ISTable, ByVal Ex As ISExpression)
        Execute(PublicModule.DeleteJoin(DBVersion, t, Ex))
    End Sub
    ''' <summary>
    ''' The overridable primitive for statements that return no rows. CreateTable and DropTable pass
    ''' True for MustThrowException. Every other caller here relies on the defaults.
    ''' </summary>
    Public Overridable Overloads Sub Execute(ByVal c As String, Optional ByVal MustThrowException As Boolean = False, Optional ByVal writelog As Boolean = True)
    End Sub
    Public Function LastInsertID() As Long
        Dim lastID As Long
        If CT = ConnectionType.ODBC Then
            Dim l As String
            l = "select @@identity "
            Dim dt As DataTable

            dt = Query(l)
            ' If the result has no rows, indexing it throws. A DBNull cell cannot be converted to
            ' Long either.
            lastID = dt.Rows(0)(0)
        Else
            Throw New Exception("Not support yet!")

        End If
        Return lastID
    End Function
    ''' <summary>
    ''' Renders a field's InputString as an SQL literal chosen by the field's type. A field that is
    ''' null gives the text null. A type that matches no branch falls through and returns Nothing.
    ''' </summary>
    Public Function InputStringToSqlString(ByVal f As ISField) As String
        If f.IsNull = False Then
            If TypeOf (f) Is ISString Then
                ' On MySQL, backslashes are doubled before quotes are escaped. If the order were
                ' reversed, the backslash added for each quote would be doubled too. For example,
                ' O'Brien becomes 'O\'Brien' on MySQL and 'O''Brien' elsewhere.
                If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                    Return ("'" + Replace(Replace(f.InputString, "\", "\\"), "'", "\'") + "'")
                Else
                    Return ("'" + Replace(f.InputString, "'", "''") + "'")
                End If

            End If
            ' Numbers are checked by NumberToSqlString and written unquoted. Text that is not
            ' numeric throws ArgumentException.
            If TypeOf (f) Is ISNumber Then
                Return (NumberToSqlString(f.InputString))
            End If
            If TypeOf (f) Is ISDateTime Then
                If f.IsNull = True And f.AllowNull = True Then
                Else
                    Dim dd As ISDateTime = f
                    ' Date.Parse reads InputString in the current culture and throws
                    ' FormatException on bad text. The value is rewritten as yyyy-MM-dd HH:mm:ss,
                    ' or as yyyy-MM-dd with the time dropped when IncludeTime is False.
                    If dd.IncludeTime = True Then
                        Return ("'" + Date.Parse(f.InputString).ToString("yyyy-MM-dd HH:mm:ss") + "'")
                    Else
                        Return ("'" + Date.Parse(f.InputString).ToString("yyyy-MM-dd") + "'")
                    End If

                End If
            End If
            ' Access and MySQL 4.1 get InputString unchanged. MySQL 3.23 maps true, false, 1 and
            ' 0, in any letter case, to 1 or 0. Any other text, such as yes, or any other dialect
            ' falls through and returns Nothing.
            If TypeOf (f) Is ISBoolean Then
                Select Case DBVersion.DBType
                    Case DatabaseType.AccessV
                        Return (f.InputString)
                    Case DatabaseType.MySqlV3_23

                        If Lcase(f.InputString) = "true" Then
                            Return ("1")
                        End If
                        If Lcase(f.InputString) = "false" Then
                            Return ("0")
                        End If
                        If Lcase(f.InputString) = "1" Then
                            Return ("1")
                        End If
                        If Lcase(f.InputString) = "0" Then
                            Return ("0")
                        End If
                    Case DatabaseType.MySqlV4_1
                        Return (f.InputString)
                End Select
            End If
        Else
            Return ("null")
        End If
    End Function

    ''' <summary>
    ''' Checks the text with NumberStyles.Float under the invariant culture. That allows surrounding
    ''' spaces, a sign, a decimal point and an exponent, but not thousands separators. It then
    ''' returns the trimmed original text rather than the parsed value. For example, " 1.5e3 " gives
    ''' "1.5e3", while "1,000", an empty string and Nothing all throw.
    ''' </summary>
    Private Function NumberToSqlString(ByVal s As String) As String
        Dim d As Decimal
        If s Is Nothing OrElse Not Decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
            Throw New ArgumentException("Invalid numeric value")
        End If
        Return s.Trim()
    End Function

    ''' <summary>
    ''' The reverse of InputStringToSqlString for values read back. DBNull becomes Nothing. On
    ''' MySQL, booleans pass through CBool, so 1 and 0 become "true" and "false". Every other value
    ''' is returned through an implicit conversion to String.
    ''' </summary>
    Public Function SqlReturnToInputString(ByVal f As ISField, ByVal o As Object) As String
        If o Is DBNull.Value Then
            Return Nothing
        End If
        If TypeOf (f) Is ISBoolean Then
            If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                If CBool(o) Then
                    Return ("true")
                Else
                    Return ("false")
                End If
            Else
                Return (o)
            End If
        Else
            Return (o)
        End If
    End Function

    ''' <summary>
    ''' Loads the database row that matches t's current primary key values into every field's
    ''' InputString and FromDatabaseInputString. Fields whose Name appears in NotGetfa are skipped.
    ''' </summary>
    Friend Sub GetField(ByVal f As ISTable, Optional ByVal NotGetfa As ISFieldArray = Nothing)
        Dim i As Integer
        Dim b As Boolean
        Dim g As Integer
        Dim dt As DataTable
        Dim c As Integer
        Dim s As String
        Dim c2 As ISConcatAnd

        c = 0
        c2 = New ISConcatAnd
        ' Builds one equality per primary field against that field's current InputString, all
        ' joined with AND.
        For i = 1 To f.PrimaryFields.Size
            c2.Add(New ISOperator(f.PrimaryFields.elements(i), f.PrimaryFields.elements(i).InputString, OperatorType.Equal, False))
            c = c + 1
        Next
        ' When there is no primary key, or later when no row matches, this throws unless
        ' PublicModule.DeliverVersion is True. In that case it returns quietly and leaves every
        ' field unchanged.
        If c = 0 Then
            If PublicModule.DeliverVersion = False Then
                Throw New Exception("This IStable do not have any primary key to get the field content!")
            End If
            Return
        End If

        ' Query(f, c2) selects all of f.Fields in order, so field i maps to column i-1 of the
        ' result.
        dt = Query(f, c2)
        ' Only the first row is used, even if several rows match.
        If dt.Rows.Count() = 0 Then
            If PublicModule.DeliverVersion = False Then
                Throw New Exception("Primary Key Not Exist")
            End If
            Return
        End If
        For i = 1 To f.Fields.Size
            b = True
            If Not NotGetfa Is Nothing Then
                For g = 1 To NotGetfa.Size
                    ' Exclusion matches fields by Name, not by reference, so a field from a
                    ' different array with the same name is still skipped.
                    If NotGetfa.elements(g).Name = f.Fields.elements(i).Name Then
                        b = False
                    End If
                Next
            End If
            If b = True Then
                s = SqlReturnToInputString(f.Fields.elements(i), dt.Rows(0).Item(i - 1))
                f.Fields.elements(i).InputString = s
                ' Both values are set to the same text, so the two agree right after a load.
                f.Fields.elements(i).FromDatabaseInputString = s
            End If
        Next

    End Sub


    ''' <summary>
    ''' First reads the rows that WhereStatement matches and calls ParentISystem.BeforeUnsafeUpdate
    ''' once per row. It then builds and runs a single UPDATE from UpdateFields, or from all of
    ''' t.Fields when UpdateFields is Nothing. If a hook throws, no UPDATE is sent.
    ''' </summary>
    Public Sub UpdateUnsafe(ByVal t As ISTable, ByVal WhereStatement As ISExpression, _
        Optional ByVal UpdateFields As ISFieldArray = Nothing)
        Dim dt As DataTable
        Dim s As String
        Dim i As Integer
        Dim fs As String
        Dim ts As String
        Dim ws As String
        Dim t1 As String
        Dim t2 As String
        Dim t3 As String
        Dim t4 As String
        Dim ja As ISFieldArray

        ' A WhereStatement of Nothing matches every row, both here and in the UPDATE built below.
        dt = Query(t, WhereStatement)
        For i = 0 To dt.Rows.Count - 1
            If Not t.ParentISystem Is Nothing Then
                t.ParentISystem.BeforeUnsafeUpdate(t, dt.Rows(i), Me)
            End If
        Next

        s = ""
        fs = ""
        ws = ""
        t2 = ""

        If UpdateFields Is Nothing Then
            ja = t.Fields
        Else
            ja = UpdateFields
        End If
        For i = 1 To ja.Size
            ' Each assignment is qualified with the table name, such as Orders.Qty=5, because the
            ' target list from TraverseQuery can name more than one table.
            s = t.Name & "." & ja.elements(i).Name & "="
            fs = InputStringToSqlString(ja.elements(i))
            If TypeOf (ja.elements(i)) Is ISNumber Then
                ' Auto-increment number fields are skipped through the GoTo, so their stored
                ' values are never rewritten.
                If CType(ja.elements(i), ISNumber).AutoIncrement Then
                    GoTo line1
                Else
                    t2 = t2 & s & fs & ", "
                End If
            Else
                t2 = t2 & s & fs & ", "
            End If
line1:
        Next
        If WhereStatement Is Nothing Then
            ws = ""
        Else
            ws = WhereStatement.Generate(DBVersion)
        End If
        If t2.Length > 0 Then
            ' Removes the trailing ", ". For example, "T.a=1, T.b='x', " becomes "T.a=1, T.b='x'".
            t2 = Mid(t2, 1, t2.Length - 2)
        End If
        ' Analyse is given the where expression with empty select, order and group arrays.
        ' TraverseQuery then produces t3, which is used as the statement prefix, and t1, which is
        ' used as the table list after "update".
        PublicModule.Analyse(t, New ISSelectArray, WhereStatement, New ISExpressionArray, New ISExpressionArray)
        PublicModule.TraverseQuery(DBVersion, t, t3, t1, ts, t4, True, False)

        ' The statement is t3 + "update " + t1 + " set " + assignments, with " where " + ws added
        ' below only when ws is not empty.
        s = t3 + "update " + t1 + " set " + t2
        If ws.Length > 0 Then
            s = s + " where " + ws
        End If

        Execute(s)
    End Sub

    ''' <summary>
    ''' Calls ParentISystem.BeforeUnsafeDelete once for each row that WhereStatement matches, then
    ''' sends one DELETE for all of them. With no where clause, the whole table is deleted.
    ''' </summary>
    Public Sub DeleteUnSafe(ByVal t As ISTable, ByVal WhereStatement As ISExpression)
        Dim dt As DataTable
        Dim s As String
        Dim i As Integer
        Dim fs As String
        Dim ts As String
        Dim ws As String
        Dim t1, t2 As String
        Dim t3, t4 As String
        dt = Query(t, WhereStatement)
        For i = 0 To dt.Rows.Count - 1
            If Not t.ParentISystem Is Nothing Then
                t.ParentISystem.BeforeUnsafeDelete(t, dt.Rows(i), Me)
            End If
        Next

        s = ""
        fs = ""
        ws = ""
        t2 = ""

        If WhereStatement Is Nothing Then
            ws = ""
        Else
            ws = WhereStatement.Generate(DBVersion)
        End If
        PublicModule.Analyse(t, New ISSelectArray, WhereStatement, New ISExpressionArray, New ISExpressionArray)
        PublicModule.TraverseQuery(DBVersion, t, t3, t1, ts, t4, True, False)
        ' Access and MySQL 4.1 use "delete T.* from <tables>", which names the table whose rows
        ' go. MySQL 3.23 uses plain "delete from <tables>".
        Select Case DBVersion.DBType
            Case DatabaseType.AccessV
                t3 = t3 + "delete " + t.Name + ".* from " + t1
            Case DatabaseType.MySqlV3_23
                t3 = t3 + "delete from " + t1
            Case DatabaseType.MySqlV4_1
                t3 = t3 + "delete " + t.Name + ".* from " + t1
        End Select

        If ws.Length > 0 Then
            t3 = t3 + " where " + ws
        End If

        Execute(t3)
    End Sub
    ''' <summary>
    ''' Inserts one row from t's current InputStrings. It calls BeforeUnsafeInsert once first and,
    ''' after the insert, copies the generated ID into the skipped auto-increment field. The column
    ''' list s and the value list SelectFields are built in step, so column k always matches value
    ''' k.
    ''' </summary>
    Public Sub InsertUnsafe(ByVal t As ISTable, Optional ByVal SelfAutoIncre As Boolean = True)
        Dim i As Integer
        If Not t.ParentISystem Is Nothing Then
            t.ParentISystem.BeforeUnsafeInsert(t, Me)
        End If
        Dim s As String
        Dim s1 As String
        s1 = ""
        Dim HasAutoIncre As Boolean
        Dim f As ISField

        Dim NoLastID As String
        Dim SelectFields As String

        SelectFields = ""

        HasAutoIncre = False
        For i = 1 To t.Fields.Size
            If TypeOf (t.Fields.elements(i)) Is ISNumber Then
                Dim f2 As ISNumber
                f2 = t.Fields.elements(i)
                ' A number field is written when it is not AutoIncrement, when it is
                ' ShortTermAutoIncrement, or when the caller passes SelfAutoIncre False. For
                ' example, AutoIncrement True, ShortTermAutoIncrement False and SelfAutoIncre True
                ' means the field is left out and remembered as f.
                If Not f2.AutoIncrement Or f2.ShortTermAutoIncrement Or SelfAutoIncre = False Then
                    s = s & t.Fields.elements(i).Name & ","
                    ' An empty number gets a value before it is written. A ShortTermAutoIncrement
                    ' field gets MAX+1 of its column, and any other number field gets "0".
                    If t.Fields.elements(i).InputString = "" Then
                        If f2.ShortTermAutoIncrement Then
                            Dim sa1 As New ISSelectArray
                            ' The MAX query goes through the static overload, which finds the
                            ' table from the field. If the column holds 41 as its maximum,
                            ' InputString becomes 42. An empty table or a NULL maximum gives 1.
                            sa1.Add(New ISSelect(New ISMax(New ISExpression(t.Fields.elements(i))), "a", "a"))
                            Dim dt As DataTable
                            dt = query(sa1)
                            If dt.Rows.Count = 0 Then
                                t.Fields.elements(i).InputString = "1"
                            Else
                                If dt.Rows(0).Item(0) Is DBNull.Value Then
                                    t.Fields.elements(i).InputString = "1"
                                Else
                                    t.Fields.elements(i).InputString = dt.Rows(0).Item(0) + 1
                                End If
                            End If
                        Else
                            t.Fields.elements(i).InputString = "0"

                        End If
                    End If
                    SelectFields = SelectFields + InputStringToSqlString(t.Fields.elements(i)) & ","
                Else
                    HasAutoIncre = True
                    ' If several fields are auto-increment, f keeps only the last one, and only
                    ' that field receives the ID.
                    f = t.Fields.elements(i)
                End If

            Else
                s = s & t.Fields.elements(i).Name & ","
                SelectFields = SelectFields + InputStringToSqlString(t.Fields.elements(i)) & ","
            End If

        Next
        ' Removes the trailing comma from both lists. This assumes at least one column was added.
        s = Mid(s, 1, Len(s) - 1)
        SelectFields = Mid(SelectFields, 1, Len(SelectFields) - 1)

        ' Builds "insert into Name(cols) values (vals)" with no table prefix or alias.
        NoLastID = "insert into " & t.Name & _
            "(" & s & ") values " & _
            "" & _
            "(" + SelectFields + ")"
        Execute(NoLastID)
        If HasAutoIncre Then
            ' LastInsertID runs right after the insert on this connection. It throws on any
            ' connection type other than ODBC.
            f.InputString = LastInsertID()

        End If

    End Sub


    ''' <summary>
    ''' Adds p to n in every row that WhereStatement matches, using SQL arithmetic so the stored
    ''' value is never read into the client. ParentISystem.BeforeUnsafeUpdate is called once per
    ''' matched row first.
    ''' </summary>
    Public Sub UpdateIncrementUnsafe(ByVal n As ISNumber, ByVal p As Single, ByVal WhereStatement As ISExpression)
        Dim t As ISTable
        Dim i As Integer
        Dim s As String
        Dim dt As DataTable
        Dim ws As String
        Dim t1, t2 As String
        Dim t3, t4 As String
        Dim strs As String
        Dim ts As String

        t = n.ParentTable
        dt = Query(t, WhereStatement)
        For i = 0 To dt.Rows.Count - 1
            If Not t.ParentISystem Is Nothing Then
                t.ParentISystem.BeforeUnsafeUpdate(t, dt.Rows(i), Me)
            End If
        Next

        s = ""
        strs = ""
        ws = ""
        t2 = ""

        ' p is formatted with the invariant culture, so the decimal separator is always ".". A
        ' negative p supplies its own minus sign: p = 3 gives "T.n=T.n+3", and p = -2.5 gives
        ' "T.n=T.n-2.5".
        If p >= 0 Then
            s = t.Name & "." & n.Name & "=" & t.Name & "." & n.Name & "+" & p.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Else
            s = t.Name & "." & n.Name & "=" & t.Name & "." & n.Name & p.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If WhereStatement Is Nothing Then
            ws = ""
        Else
            ws = WhereStatement.Generate(DBVersion)
        End If
        PublicModule.Analyse(t, New ISSelectArray, WhereStatement, New ISExpressionArray, New ISExpressionArray)
        ' Here the first TraverseQuery output, ts, is the prefix and t1 is the table list. The
        ' other two outputs are not used in the statement.
        PublicModule.TraverseQuery(DBVersion, t, ts, t1, t3, t4, True, False)

        strs = ts + "update " + t1 + " set " + s
        If ws.Length > 0 Then
            strs = strs + " where " + ws
        End If

        Execute(strs)
    End Sub

    ''' <summary>
    ''' Empties the batch that InsertUnsafeAccumulate appends to. Call it before a new batch,
    ''' because the accumulate calls only ever append.
    ''' </summary>
    Public Sub InsertUnsafeAccumulateClear(ByVal t As ISTable)
        t.AccInsertString = ""
    End Sub


    ''' <summary>
    ''' Adds one "(v1,v2,...)" tuple built from t's current values to t.AccInsertString and stores
    ''' the column list in t.InsertHead. Nothing is sent to the database. Auto-increment numbers are
    ''' always left out unless they are ShortTermAutoIncrement, and no hook is called.
    ''' </summary>
    Public Sub InsertUnsafeAccumulate(ByVal t As ISTable)
        Dim i As Integer
        Dim Sentence As String
        Dim Sentence1 As String
        Sentence1 = ""
        Dim HasAutoIncre As Boolean
        Dim f As ISField

        Dim SelectFields As String

        SelectFields = ""

        HasAutoIncre = False
        For i = 1 To t.Fields.Size
            If TypeOf (t.Fields.elements(i)) Is ISNumber Then
                Dim f2 As ISNumber
                f2 = t.Fields.elements(i)
                If Not f2.AutoIncrement Or f2.ShortTermAutoIncrement Then
                    Sentence = Sentence & t.Fields.elements(i).Name & ","
                    If t.Fields.elements(i).InputString = "" Then
                        If f2.ShortTermAutoIncrement Then
                            Dim sa1 As New ISSelectArray
                            Dim dt As DataTable
                            sa1.Add(New ISSelect(New ISMax(New ISExpression(t.Fields.elements(i))), "a", "a"))

                            ' The same MAX+1 rule as InsertUnsafe. Each call reads the table, so
                            ' rows still only in the batch are not counted in the maximum.
                            dt = Query(sa1)
                            If dt.Rows.Count = 0 Then
                                t.Fields.elements(i).InputString = "1"
                            Else
                                If dt.Rows(0).Item(0) Is DBNull.Value Then
                                    t.Fields.elements(i).InputString = "1"
                                Else
                                    t.Fields.elements(i).InputString = dt.Rows(0).Item(0) + 1
                                End If
                            End If
                        Else
                            t.Fields.elements(i).InputString = "0"

                        End If
                    End If
                    ' Number values go straight through NumberToSqlString, which checks and trims
                    ' the text and throws on anything that is not numeric.
                    SelectFields = SelectFields + NumberToSqlString(t.Fields.elements(i).InputString) & ","
                Else
                    HasAutoIncre = True
                    f = t.Fields.elements(i)
                End If
            Else
                Sentence = Sentence & t.Fields.elements(i).Name & ","
                SelectFields = SelectFields + InputStringToSqlString(t.Fields.elements(i)) & ","
            End If
        Next
        Sentence = Mid(Sentence, 1, Len(Sentence) - 1)
        ' The first tuple has no leading comma. After two calls the string reads
        ' "(1,'a'),(2,'b')".
        If t.AccInsertString = "" Then
            t.AccInsertString = "(" + Mid(SelectFields, 1, Len(SelectFields) - 1) + ")"
        Else
            t.AccInsertString = t.AccInsertString & ",(" + Mid(SelectFields, 1, Len(SelectFields) - 1) + ")"
        End If
        ' InsertHead is overwritten on every call, so every row in a batch must use the same field
        ' set as the last call.
        t.InsertHead = Sentence

    End Sub

    ''' <summary>
    ''' Sends the whole batch as one multi-row "insert into T(head) values (...),(...)" when
    ''' anything has accumulated. AccInsertString is not cleared here, so call
    ''' InsertUnsafeAccumulateClear before the next batch or the same rows are sent again.
    ''' </summary>
    Public Sub InsertUnsafeAccumulateInsert(ByVal t As ISTable)
        Dim Sentence1 As String
        If t.AccInsertString <> "" Then
            Sentence1 = "insert into " & t.Name & _
                    "(" & _
                    t.InsertHead & _
                    ") values " & _
                    t.AccInsertString

            ' Writes the statement's length to the console before it runs.
            Console.WriteLine(Sentence1.Length)
            Execute(Sentence1)
        End If
    End Sub


    ''' <summary>
    ''' Builds a CREATE TABLE with a column type for each field, chosen by field type and dialect,
    ''' followed by a primary key constraint named &lt;table&gt;_Pk. It runs with MustThrowException
    ''' set to True.
    ''' </summary>
    Public Sub CreateTable(ByVal t As ISTable)
        Dim Sentence As String
        Dim SubSentence1, SubSentence2 As String
        SubSentence2 = ""

        Dim i As Integer
        Dim f As ISNumber
        Dim f2 As ISNumber
        Dim nostr As String
        SubSentence1 = ""
        For i = 1 To t.Fields.Size
            ' " not null" is added only on MySQL 3.23, and only for fields that do not allow null.
            If DBVersion.DBType = DatabaseType.MySqlV3_23 Then
                If t.Fields.elements(i).AllowNull = False Then
                    nostr = " not null"
                Else
                    nostr = ""
                End If
            Else
                nostr = ""
            End If
            ' Strings become varchar(50) on MySQL and text on other databases.
            If TypeOf (t.Fields.elements(i)) Is ISString Then
                If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                    SubSentence1 = SubSentence1 & t.Fields.elements(i).Name + " varchar(50) " & nostr & ","
                Else
                    SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " text,"
                End If

            End If
            If TypeOf (t.Fields.elements(i)) Is ISNumber Then

                f2 = t.Fields.elements(i)
                ' Only a true auto-increment field gets a generated type: "int auto_increment" on
                ' MySQL, "autoincrement" elsewhere. ShortTermAutoIncrement fields get a plain
                ' numeric type, because InsertUnsafe supplies their values.
                If f2.AutoIncrement And Not f2.ShortTermAutoIncrement Then
                    If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                        SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " int auto_increment" & nostr & ","

                    Else
                        SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " autoincrement,"
                    End If
                Else
                    If DBVersion.GetDatabasetype = DatabaseName.MySql Then

                        f = t.Fields.elements(i)
                        ' On MySQL the number types are DecimalNumber to decimal(19,4),
                        ' IntegerNumber to int and LongNumber to bigint.
                        If f.PriType = NumberType.DecimalNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " decimal(19,4)" & nostr & ","
                        End If
                        If f.PriType = NumberType.IntegerNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " int" & nostr & ","
                        End If
                        If f.PriType = NumberType.LongNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " bigint" & nostr & ","
                        End If
                    Else
                        f = t.Fields.elements(i)
                        ' On other databases the number types are DecimalNumber to currency,
                        ' IntegerNumber to long and LongNumber to decimal.
                        If f.PriType = NumberType.DecimalNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " currency" & nostr & ","
                        End If
                        If f.PriType = NumberType.IntegerNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " long" & nostr & ","
                        End If
                        If f.PriType = NumberType.LongNumber Then
                            SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " decimal" & nostr & ","
                        End If
                    End If
                End If
            End If
            ' Dates always become datetime in every dialect, and never get " not null".
            If TypeOf (t.Fields.elements(i)) Is ISDateTime Then
                SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " datetime,"
            End If
            If TypeOf (t.Fields.elements(i)) Is ISBoolean Then
                If DBVersion.GetDatabasetype() = DatabaseName.MySql Then
                    SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " bool" & nostr & ","
                Else
                    SubSentence1 = SubSentence1 & t.Fields.elements(i).Name & " yesno,"
                End If

            End If
        Next

        Dim f3 As ISNumber

        ' On MySQL 4.1 the key columns are reordered so that auto-increment numbers come first,
        ' followed by the rest in their original order. For example, keys (Code, Id) with Id
        ' auto-increment become "Id,Code". Other dialects keep the declared order.
        If DBVersion.DBType = DatabaseType.MySqlV4_1 Then
            For i = 1 To t.PrimaryFields.Size
                If TypeOf (t.PrimaryFields.elements(i)) Is ISNumber Then
                    f3 = t.PrimaryFields.elements(i)
                    If f3.AutoIncrement Then
                        SubSentence2 = SubSentence2 & t.PrimaryFields.elements(i).Name & ","
                    End If
                End If
            Next
            For i = 1 To t.PrimaryFields.Size
                If TypeOf (t.PrimaryFields.elements(i)) Is ISNumber Then
                    f3 = t.PrimaryFields.elements(i)
                    If f3.AutoIncrement Then
                    Else
                        SubSentence2 = SubSentence2 & t.PrimaryFields.elements(i).Name & ","
                    End If
                Else
                    SubSentence2 = SubSentence2 & t.PrimaryFields.elements(i).Name & ","
                End If
            Next
        Else
            For i = 1 To t.PrimaryFields.Size
                SubSentence2 = SubSentence2 & t.PrimaryFields.elements(i).Name & ","
            Next
        End If

        SubSentence1 = Mid(SubSentence1, 1, Len(SubSentence1) - 1)
        ' A length above 1 means at least one name plus its comma is present. A table with no
        ' primary fields gets no constraint clause.
        If SubSentence2.Length > 1 Then
            SubSentence2 = ",constraint " + t.Name + "_Pk" + " Primary Key (" + Mid(SubSentence2, 1, Len(SubSentence2) - 1) + ")"
        End If


        ' For example: "create table T(a int not null,b varchar(50) ,constraint T_Pk Primary Key
        ' (a))".
        Sentence = "create table " & t.Name & "(" & SubSentence1 & SubSentence2 & ")"
        Execute(Sentence, True)
    End Sub

    Public Sub DropTable(ByVal t As ISTable)
        Dim Sentence As String
        Sentence = "drop table " & t.Name
        ' Runs with MustThrowException set to True, as CreateTable does.
        Execute(Sentence, True)
    End Sub
    ''' <summary>
    ''' Checks whether a row exists using only the key fields that are not auto-increment. For
    ''' example, keys (Id auto-increment, Code) test only Code against its current InputString. When
    ''' every key field is auto-increment, it returns False without sending a query.
    ''' </summary>
    Public Function PrimaryKeyExistWithoutAutoIncrement(ByVal f As ISTable) As Boolean
        Dim c2 As New ISConcatAnd
        For i As Integer = 1 To f.PrimaryFields.Size
            If TypeOf f.PrimaryFields.elements(i) Is ISNumber AndAlso CType(f.PrimaryFields.elements(i), ISNumber).AutoIncrement Then Continue For
            c2.Add(New ISOperator(f.PrimaryFields.elements(i), f.PrimaryFields.elements(i).InputString, OperatorType.Equal, False))
        Next
        If c2.Size = 0 Then
            Return False
        End If
        Return Query(f, c2).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Tests every primary field against its current InputString, joined with AND. A table with no
    ''' primary fields returns False without a query.
    ''' </summary>
    Public Function PrimaryKeyExist(ByVal f As ISTable) As Boolean
        Dim s As String
        s = ""
        Dim dt As DataTable
        Dim c As Integer
        Dim i As Integer
        c = 0

        Dim c2 As New ISConcatAnd
        For i = 1 To f.PrimaryFields.Size
            c2.Add(New ISOperator(f.PrimaryFields.elements(i), f.PrimaryFields.elements(i).InputString, OperatorType.Equal, False))
            c = c + 1
        Next
        If c = 0 Then
            Return False
        End If
        dt = Query(f, c2)
        If dt.Rows.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Pairs the fields by position: PrimaryFields(i) is compared with the InputString of
    ''' ParentPrimaryfields(i). So PrimaryFields needs at least as many entries as
    ''' ParentPrimaryfields. The match count comes from a raw count(*) query on Name AS Alias.
    ''' </summary>
    Public Function ForeignTablePrimaryKeyExist(ByVal f As ISTable) As Boolean
        Dim i As Integer
        Dim s As String
        s = ""
        Dim c As Integer
        c = 0

        Dim c2 As New ISConcatAnd
        For i = 1 To f.ParentPrimaryfields.Size
            c2.Add(New ISOperator(f.PrimaryFields.elements(i), f.ParentPrimaryfields.elements(i).InputString, OperatorType.Equal, False))
            c = c + 1
        Next
        If c = 0 Then
            Return False
        End If

        Dim s1 As String
        s1 = "select count(*) as a from " & f.Name & " as " & f.Alias & " where " & _
            c2.Generate(DBVersion)
        If Query(s1).Rows(0).Item(0) = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' This method and the ones below hand the call to ISTable and pass this connection, so the
    ''' table's own logic runs its SQL through this object.
    ''' </summary>
    Public Overridable Function InsertRecord(ByVal t As ISTable) As ISError
        Return t.InsertRecord(Me)
    End Function
    Public Overridable Function DeleteRecord(ByVal t As ISTable) As ISError
        Return t.DeleteRecord(Me, True)
    End Function
    Public Overridable Function DeleteRecordWithoutTransaction(ByVal t As ISTable) As ISError
        Return t.DeleteRecordWithoutTransaction(Me)
    End Function
    Public Overridable Function UpdateRecordWithoutTransaction(ByVal t As ISTable, Optional ByVal UpdateFields As ISFieldArray = Nothing, Optional ByVal IncludePrimary As Boolean = False) As ISError
        Return t.UpdateRecord(Me, UpdateFields, IncludePrimary)
    End Function
    Public Sub SampleRecord(ByVal t As ISTable)
    End Sub
    Public Overridable Function GetFromDatabaseToInputString(ByVal t As ISTable, Optional ByVal updatefields As ISFieldArray = Nothing) As ISError
        Return t.GetFromDatabaseToInputString(Me, updatefields)
    End Function
    ''' <summary>
    ''' Passes Nothing as the third argument to ISTable.VerifyTable.
    ''' </summary>
    Public Function VerifyTable(ByVal isInsert As Boolean, ByVal t As ISTable) As ISError
        Return t.VerifyTable(isInsert, Me, Nothing)
    End Function


    Public Sub CloseConnection()

    End Sub

    ''' <summary>
    ''' BeginTransaction, CommitTransaction and RollBackTransaction are overridable hooks that do
    ''' nothing in this class.
    ''' </summary>
    Public Overridable Sub BeginTransaction()

    End Sub

    Public Overridable Sub CommitTransaction()

    End Sub

    Public Overridable Sub RollBackTransaction()

    End Sub
End Class
End Namespace
