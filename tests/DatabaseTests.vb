''' <summary>Jobs 5 to 7: the server's tables through a logged-in connection's RC.</summary>
<Collection("server")>
Public Class DatabaseTests
    Private ReadOnly Server As ServerFixture
    ''' <summary>
    ''' Every test here runs through the staff login's RC, so its queries and writes go through the
    ''' FX server connection.
    ''' </summary>
    Private ReadOnly RC As DBconnection

    Public Sub New(ByVal f As ServerFixture)
        Server = f
        RC = f.Staff.RC
    End Sub

    ''' <summary>
    ''' Compares a field with a string literal and uses Equal unless another operator is passed.
    ''' </summary>
    Private Shared Function Where(ByVal f As ISField, ByVal v As String, Optional ByVal op As OperatorType = OperatorType.Equal) As ISExpression
        Return New ISOperator(f, v, op, False)
    End Function

    <Fact>
    Public Sub Queries_with_where_order_join_sql_and_a_union_view()
        Dim d = SF.FXSO.DealerUser
        Dim order As New ISExpressionArray
        order.Add(New ISExpression(d.User_id))
        ' Because of the Greater filter on "Dealer7" and the ordering by User_id, exactly Dealer8
        ' and Dealer9 come back, in that order.
        Dim dt = RC.Query(d, Where(d.User_id, "Dealer7", OperatorType.Greater), order)
        Assert.Equal({"Dealer8", "Dealer9"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(d.User_id.Alias))).ToArray())
        ' Returned rows are already accepted, so they are not marked as Added.
        Assert.Equal(DataRowState.Unchanged, dt.Rows(0).RowState)

        Dim c = SF.FXSO.clientUser, g = SF.FXSO.Group
        Dim s As New ISSelectArray
        s.Add(c.User_id)
        s.Add(g.GroupName)
        Dim w As New ISConcatAnd
        ' This operator compares a field with another field, which joins clientUser to Group by
        ' group name; C1's group name is "5".
        w.Add(New ISOperator(c.GroupName, g.GroupName, OperatorType.Equal))
        w.Add(Where(c.User_id, "C1"))
        ' QueryJoin takes a select list and a where expression and draws its tables from the
        ' fields used.
        dt = RC.QueryJoin(s, w)
        Assert.Equal("5", CStr(dt.Rows(0)(g.GroupName.Alias)))

        dt = RC.Query("select Password from DealerUser where User_id = 'Dealer3'")
        Assert.Equal("Dealer3p", CStr(dt.Rows(0)(0)))
        ' xUnit's Assert.Throws checks the exact type, so bad SQL must raise a plain Exception and
        ' not a subclass.
        Assert.Throws(Of Exception)(Function() RC.Query("select nothing from nowhere"))

        ' For Staff1 with the Manager role, filtering the view on FunctionName "frmAgent" gives
        ' exactly one row, whose access is "Full".
        Dim v As New UserRoleView("Staff1", "Manager")
        dt = RC.Query(v, New ISOperator(New ISExpression(v.FunctionName), "frmAgent", OperatorType.Equal))
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Full", CStr(dt.Rows(0)(v.AccessName.Alias)))
    End Sub

    <Fact>
    Public Sub Records_are_inserted_read_updated_and_deleted_with_their_errors()
        Dim d = SF.FXSO.DealerUser
        d.User_id.InputString = "DealerX"
        d.Password.InputString = "x1"
        ' Each call returns an error list; a Size of 0 means success, and ErrorCode(1) is the
        ' first error.
        Assert.Equal(0, RC.InsertRecord(d).Size)
        Dim dup = RC.InsertRecord(d)
        Assert.Equal(ErrorType.InsertPrimaryAlreadyExist, dup.ErrorCode(1))

        d.Password.InputString = "x2"
        Assert.Equal(0, RC.UpdateRecordWithoutTransaction(d).Size)
        ' The password input is cleared so that GetFromDatabaseToInputString has to read it back
        ' by primary key, which gives "x2".
        d.Password.InputString = Nothing
        Assert.Equal(0, RC.GetFromDatabaseToInputString(d).Size)
        Assert.Equal("x2", d.Password.InputString)

        Assert.Equal(0, RC.DeleteRecord(d).Size)
        ' Once the row is gone, delete, read and update each report their own "primary key does
        ' not exist" code.
        Assert.Equal(ErrorType.DeletePrimaryKeyNotExist, RC.DeleteRecord(d).ErrorCode(1))
        Assert.Equal(ErrorType.GetFromDatabasetoInputStringPrimaryKeyNotExist, RC.GetFromDatabaseToInputString(d).ErrorCode(1))
        Assert.Equal(ErrorType.UpdatePrimaryKeyNotExist, RC.UpdateRecordWithoutTransaction(d).ErrorCode(1))
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerX")).Rows.Count)

        Dim dep = SF.FXSO.Deposit
        ' Reset clears any inputs already on the Deposit table before the fields are filled.
        CTC(dep).Reset()
        dep.User_id.InputString = "C1"
        ' "12x" causes exactly one NumberShouldNumberFormat error, and nothing is inserted.
        dep.Amount.InputString = "12x"
        dep.Description.InputString = "d"
        dep.IsCancel.InputString = "false"
        dep.SystemDate.InputString = "2020-01-31"
        Dim e = RC.InsertRecord(dep)
        Assert.Equal(1, e.Size)
        Assert.Equal(ErrorType.NumberShouldNumberFormat, e.ErrorCode(1))
        dep.Amount.InputString = "12.25"
        Assert.Equal(0, RC.InsertRecord(dep).Size)
        ' The auto number of the Deposit row that was just inserted.
        Dim id As Long = RC.LastInsertID()
        ' Only the chosen field is written.
        dep.DepositNumber.InputString = id.ToString()
        dep.Amount.InputString = "99"
        dep.Description.InputString = "e"
        Dim chosen As New ISFieldArray
        chosen.Add(dep.Description)
        ' Only Description is in the chosen list, so Amount stays 12.25 even though its input now
        ' says "99".
        Assert.Equal(0, RC.UpdateRecordWithoutTransaction(dep, chosen).Size)
        Dim row = RC.Query(dep, Where(dep.User_id, "C1")).Rows(0)
        Assert.Equal(id, CLng(row(dep.DepositNumber.Alias)))
        Assert.Equal(12.25D, CDec(row(dep.Amount.Alias)))
        Assert.Equal("e", CStr(row(dep.Description.Alias)))
        ' Raw SQL in the client's Access dialect: a #date# literal and dateadd.
        Dim nextDay As New ISOperator(New ISDateAdd(DateInterval.Day, New ISExpression(1), New ISExpression(dep.SystemDate)), "2020-02-01", OperatorType.Equal, False)
        Assert.Equal(12.25D, CDec(RC.Query("select Amount from Deposit where " & nextDay.Generate(RC.DBVersion)).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub A_rollback_leaves_no_row_and_a_commit_keeps_it()
        Dim d = SF.FXSO.DealerUser
        d.User_id.InputString = "DealerT"
        d.Password.InputString = "t"
        RC.BeginTransaction()
        Assert.Equal(0, RC.InsertRecord(d).Size)
        ' The rollback must discard the insert made inside the transaction, so the query below
        ' finds no row.
        RC.RollBackTransaction()
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        RC.BeginTransaction()
        Assert.Equal(0, RC.InsertRecord(d).Size)
        RC.CommitTransaction()
        Assert.Equal(1, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        ' The committed row is removed with raw SQL so that the DealerUser count other tests rely
        ' on is unchanged.
        RC.Execute("delete from DealerUser where User_id = 'DealerT'")
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        Assert.Throws(Of Exception)(Sub() RC.Execute("delete from NoSuchTable"))
    End Sub

    Private Class Scratch
        Inherits ISTable
        ''' <summary>
        ''' Scratch gives CreateTable one column of each field kind: integer, string, decimal, long
        ''' and boolean.
        ''' </summary>
        Public Id As New ISNumber("Id", Me, NumberType.IntegerNumber, False, "0", False, True, True)
        Public Name As New ISString("Name", Me)
        Public Price As New ISNumber("Price", Me, NumberType.DecimalNumber, True)
        Public Count As New ISNumber("Count", Me, NumberType.IntegerNumber, True)
        Public Big As New ISNumber("Big", Me, NumberType.LongNumber, True)
        Public Flag As New ISBoolean("Flag", Me)
        Public Sub New(ByVal s As ISystem)
            MyBase.New("Scratch", "Scratch", s)
            CTC(Me).GiveFieldNameAndAlias()
            CTC(Me).ActivateTables()
            CTC(Me).ActivateFields()
        End Sub
    End Class

    <Fact>
    Public Sub A_table_is_created_and_dropped_through_the_connection()
        Dim sys As New ISystem
        ' A new ISystem holds only Scratch, so CreateTable and DropTable affect just this table.
        Dim scratch As New Scratch(sys)
        Assert.Equal(0, sys.CreateTable(RC, False).Size)
        ' 12345678901 is larger than a 32-bit integer can hold, which tests that the LongNumber
        ' column stores it.
        RC.Execute("insert into Scratch(Name,Price,Count,Big,Flag) values ('a',1.5,2,12345678901,true)")
        Dim row = RC.Query("select Price,Big,Flag from Scratch").Rows(0)
        Assert.Equal(1.5D, CDec(row(0)))
        Assert.Equal(12345678901D, CDec(row(1)))
        Assert.True(CBool(row(2)))
        Assert.Equal(0, sys.DropTable(RC).Size)
        ' After the drop, querying the table must fail.
        Assert.Throws(Of Exception)(Function() RC.Query("select Id from Scratch"))
    End Sub

    <Fact>
    Public Sub A_delivered_build_takes_its_first_managers_password_from_the_setting()
        ' This connects straight to the database with the fixture's connection string, without
        ' going through the FX server.
        Dim c As New FXServer.MariaConnection(Server.ConnectionString)
        ' A unique name is built from "fxdeliver_" and 12 hex characters of a new GUID, so the
        ' database it creates does not collide with other runs.
        Dim db As String = "fxdeliver_" & Guid.NewGuid().ToString("N").Substring(0, 12)
        c.Execute("create database " & db)
        c.Execute("use " & db)
        Dim sys As New ISystem
        Dim role As New Role(sys), staff As New Staff(sys)
        ' With DeliverVersion set, creating the Staff table seeds Staff1 with the password taken
        ' from FX_MANAGER_PASSWORD.
        BeforeSC.DeliverVersion = True
        Environment.SetEnvironmentVariable("FX_MANAGER_PASSWORD", "m-1")
        Try
            Assert.Equal(0, sys.CreateTable(c).Size)
        Finally
            Environment.SetEnvironmentVariable("FX_MANAGER_PASSWORD", Nothing)
        End Try
        Assert.Equal("m-1", CStr(c.Query("select Password from Staff where Staff_id = 'Staff1'").Rows(0)(0)))
        c.Execute("drop database " & db)
        c.Close()
    End Sub

    <Fact>
    Public Sub A_fresh_server_holds_the_sample_rows()
        Dim groups = RC.Query(SF.FXSO.ProductGroup).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(SF.FXSO.ProductGroup.ProductGroupName.Alias)))
        ' The names are sorted before comparing, so row order does not matter.
        Assert.Equal({"Forex", "Future"}, groups.OrderBy(Function(n) n).ToArray())
        Assert.Equal(14, RC.Query(SF.FXSO.Product).Rows.Count)
        Assert.Equal(28, RC.Query(SF.FXSO.InterestRate).Rows.Count)
        Dim s = SF.FXSO.SystemSetting
        ' The second flag is read even when the first is false, because And does not stop early
        ' the way AndAlso does.
        Assert.True(s.OneDayLimitOrderAvaliable(RC) And s.OneWeekLimitOrderAvaliable(RC))
        Assert.Equal(Today, s.ReportDayBegin(RC))
    End Sub

    <Fact>
    Public Sub System_settings_through_the_connection_and_by_message()
        Dim s = SF.FXSO.SystemSetting
        ' Settings are read and written through indexed properties that take the connection.
        s.DontDealDiff(RC) = 17
        Assert.Equal(17, s.DontDealDiff(RC))
        Assert.Equal(20D, s(RC))
        s.DemoUserPrefix(RC) = "Z"
        Assert.Equal("Z", s.DemoUserPrefix(RC))
        ' The prefix is set back to "D"; the demo registration test expects ids that start with
        ' it, such as D100001.
        s.DemoUserPrefix(RC) = "D"

        ' This setting is changed by a message over the staff connection instead of through RC.
        ' The polling loop below handles the delay before the change is saved.
        s.AlertLotsSet(CType(Server.Staff.S, FXClientConnection), 8.5D)
        ' The value is checked every 50 ms for up to 10 seconds, and the final assertion fails if
        ' it never changes.
        Dim deadline = Now.AddSeconds(10)
        Do Until s.AlertLots(RC) = 8.5D OrElse Now > deadline
            Thread.Sleep(50)
        Loop
        Assert.Equal(8.5D, s.AlertLots(RC))
    End Sub
End Class
