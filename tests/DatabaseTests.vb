''' <summary>Jobs 5 to 7: the server's tables through a logged-in connection's RC.</summary>
<Collection("server")>
Public Class DatabaseTests
    Private ReadOnly Server As ServerFixture
    Private ReadOnly RC As DBconnection

    Public Sub New(ByVal f As ServerFixture)
        Server = f
        RC = f.Staff.RC
    End Sub

    Private Shared Function Where(ByVal f As ISField, ByVal v As String, Optional ByVal op As OperatorType = OperatorType.Equal) As ISExpression
        Return New ISOperator(f, v, op, False)
    End Function

    <Fact>
    Public Sub Queries_with_where_order_join_sql_and_a_union_view()
        Dim d = SF.FXSO.DealerUser
        Dim order As New ISExpressionArray
        order.Add(New ISExpression(d.User_id))
        Dim dt = RC.Query(d, Where(d.User_id, "Dealer7", OperatorType.Greater), order)
        Assert.Equal({"Dealer8", "Dealer9"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(d.User_id.Alias))).ToArray())
        Assert.Equal(DataRowState.Unchanged, dt.Rows(0).RowState)

        Dim c = SF.FXSO.clientUser, g = SF.FXSO.Group
        Dim s As New ISSelectArray
        s.Add(c.User_id)
        s.Add(g.GroupName)
        Dim w As New ISConcatAnd
        w.Add(New ISOperator(c.GroupName, g.GroupName, OperatorType.Equal))
        w.Add(Where(c.User_id, "C1"))
        dt = RC.QueryJoin(s, w)
        Assert.Equal("5", CStr(dt.Rows(0)(g.GroupName.Alias)))

        dt = RC.Query("select Password from DealerUser where User_id = 'Dealer3'")
        Assert.Equal("Dealer3p", CStr(dt.Rows(0)(0)))
        Assert.Throws(Of Exception)(Function() RC.Query("select nothing from nowhere"))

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
        Assert.Equal(0, RC.InsertRecord(d).Size)
        Dim dup = RC.InsertRecord(d)
        Assert.Equal(ErrorType.InsertPrimaryAlreadyExist, dup.ErrorCode(1))

        d.Password.InputString = "x2"
        Assert.Equal(0, RC.UpdateRecordWithoutTransaction(d).Size)
        d.Password.InputString = Nothing
        Assert.Equal(0, RC.GetFromDatabaseToInputString(d).Size)
        Assert.Equal("x2", d.Password.InputString)

        Assert.Equal(0, RC.DeleteRecord(d).Size)
        Assert.Equal(ErrorType.DeletePrimaryKeyNotExist, RC.DeleteRecord(d).ErrorCode(1))
        Assert.Equal(ErrorType.UpdatePrimaryKeyNotExist, RC.UpdateRecordWithoutTransaction(d).ErrorCode(1))
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerX")).Rows.Count)

        Dim dep = SF.FXSO.Deposit
        CTC(dep).Reset()
        dep.User_id.InputString = "C1"
        dep.Amount.InputString = "12x"
        dep.Description.InputString = "d"
        dep.IsCancel.InputString = "false"
        dep.SystemDate.InputString = "2020-01-31"
        Dim e = RC.InsertRecord(dep)
        Assert.Equal(1, e.Size)
        Assert.Equal(ErrorType.NumberShouldNumberFormat, e.ErrorCode(1))
        dep.Amount.InputString = "12.25"
        Assert.Equal(0, RC.InsertRecord(dep).Size)
        Assert.Equal(12.25D, CDec(RC.Query(dep, Where(dep.User_id, "C1")).Rows(0)(dep.Amount.Alias)))
    End Sub

    <Fact>
    Public Sub A_rollback_leaves_no_row_and_a_commit_keeps_it()
        Dim d = SF.FXSO.DealerUser
        d.User_id.InputString = "DealerT"
        d.Password.InputString = "t"
        RC.BeginTransaction()
        Assert.Equal(0, RC.InsertRecord(d).Size)
        RC.RollBackTransaction()
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        RC.BeginTransaction()
        Assert.Equal(0, RC.InsertRecord(d).Size)
        RC.CommitTransaction()
        Assert.Equal(1, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        RC.Execute("delete from DealerUser where User_id = 'DealerT'")
        Assert.Equal(0, RC.Query(d, Where(d.User_id, "DealerT")).Rows.Count)
        Assert.Throws(Of Exception)(Sub() RC.Execute("delete from NoSuchTable"))
    End Sub

    <Fact>
    Public Sub A_fresh_server_holds_the_sample_rows()
        Dim groups = RC.Query(SF.FXSO.ProductGroup).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(SF.FXSO.ProductGroup.ProductGroupName.Alias)))
        Assert.Equal({"Forex", "Future"}, groups.OrderBy(Function(n) n).ToArray())
        Assert.Equal(14, RC.Query(SF.FXSO.Product).Rows.Count)
        Assert.Equal(28, RC.Query(SF.FXSO.InterestRate).Rows.Count)
        Dim s = SF.FXSO.SystemSetting
        Assert.True(s.OneDayLimitOrderAvaliable(RC) And s.OneWeekLimitOrderAvaliable(RC))
        Assert.Equal(Today, s.ReportDayBegin(RC))
    End Sub

    <Fact>
    Public Sub System_settings_through_the_connection_and_by_message()
        Dim s = SF.FXSO.SystemSetting
        s.DontDealDiff(RC) = 17
        Assert.Equal(17, s.DontDealDiff(RC))
        Assert.Equal(20D, s(RC))
        s.DemoUserPrefix(RC) = "Z"
        Assert.Equal("Z", s.DemoUserPrefix(RC))
        s.DemoUserPrefix(RC) = "D"

        Dim tcp As New TcpClient
        tcp.Connect(IPAddress.Loopback, Server.Port)
        Dim c As New FXClientConnection(New SocketManagedU.Socket(tcp), Nothing, SF.FXSO)
        c.Start()
        s.AlertLotsSet(c, 8.5D)
        Dim deadline = Now.AddSeconds(10)
        Do Until s.AlertLots(RC) = 8.5D OrElse Now > deadline
            Thread.Sleep(50)
        Loop
        Assert.Equal(8.5D, s.AlertLots(RC))
        c.Close()
    End Sub
End Class
