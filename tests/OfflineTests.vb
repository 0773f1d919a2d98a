<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Jobs 14 to 18: what the library does without a server.</summary>
Public Class OfflineTests
    ''' <summary>
    ''' Builds a two-product table, EURUSD at index 0 and USDJPY at index 1, with the column aliases
    ''' the library reads. Each call makes a new table, so each CurrencyFunction gets rows of its
    ''' own.
    ''' </summary>
    Private Shared Function ProductTable() As DataTable
        Dim p = SF.FXSO.Product
        Dim dt As New DataTable
        For Each c In {p.ProductName.Alias, p.CrossProduct.Alias}
            dt.Columns.Add(c, GetType(String))
        Next
        dt.Columns.Add(p.Isdirect.Alias, GetType(Boolean))
        ' "Price" has no alias in the Product schema, yet the rows fill it. The last three
        ' decimals are 1.2345, 1.23 and 1.23 for EURUSD, and 125 for all three on USDJPY.
        For Each c In {p.Digit.Alias, p.ContractSize.Alias, p.LastDealPrice.Alias, p.LastDatePrice.Alias, "Price"}
            dt.Columns.Add(c, GetType(Decimal))
        Next
        ' Values go in column order: name, cross product, direct flag, Digit 4, ContractSize
        ' 100000, then the three prices. EURUSD is the direct pair and USDJPY the indirect one.
        dt.Rows.Add("EURUSD", "", True, 4, 100000, 1.2345D, 1.23D, 1.23D)
        dt.Rows.Add("USDJPY", "", False, 2, 100000, 125D, 125D, 125D)
        Return dt
    End Function

    ''' <summary>
    ''' Makes an open position as a single row in a table of its own, with only the four Transaction
    ''' columns the P&amp;L methods read. NonSettledLots carries the lots.
    ''' </summary>
    Private Shared Function Position(ByVal product As String, ByVal buy As Boolean, ByVal price As Decimal, ByVal lots As Decimal) As DataRow
        Dim t = SF.FXSO.Transaction
        Dim dt As New DataTable
        dt.Columns.Add(t.Product.Alias, GetType(String))
        dt.Columns.Add(t.BuyorSell.Alias, GetType(Boolean))
        dt.Columns.Add(t.Price.Alias, GetType(Decimal))
        dt.Columns.Add(t.NonSettledLots.Alias, GetType(Decimal))
        ' Rows.Add returns the DataRow it created, and that row stays attached to its table, so
        ' the caller can still read it by column alias.
        Return dt.Rows.Add(product, buy, price, lots)
    End Function

    <Fact>
    Public Sub CurrencyFunction_prices_and_PandL()
        ' The product table is the only real input here. The group-settings and client arguments
        ' are Nothing, and the rest are empty tables or arrays.
        Dim cf As New CurrencyFunction(ProductTable(), New DataTable, {}, {}, Nothing, {}, {}, Nothing, {}, {})
        ' The index is the row's position in the product table. A name not in the table gives -1,
        ' not an exception.
        Assert.Equal(1, cf.GetProductIndex("USDJPY"))
        Assert.Equal(-1, cf.GetProductIndex("XXX"))
        ' Rounds to the product's Digit. For EURUSD that is 4 places, so 1.23456 becomes 1.2346.
        Assert.Equal(1.2346D, cf.RoundPrice("EURUSD", 1.23456D))
        ' The difference is counted in points of product 0's Digit: (1.2345 - 1.23) * 10^4 = 45.
        Assert.Equal(45, cf.Different(0, 1.2345D, 1.23D))
        ' Direct pair: 45 points * 2 lots * 10 a point; a sell loses the same.
        Assert.Equal(900D, cf.GetPandLDirectlyFromLastDeal(Position("EURUSD", True, 1.23D, 2)))
        Assert.Equal(-900D, cf.GetPandLDirectlyFromLastDeal(Position("EURUSD", False, 1.23D, 2)))
        ' Not direct: a point is worth 100000 / 100 / 125 = 8 a lot.
        Assert.Equal(-800D, cf.GetPandLDirectlyFromLastDeal(Position("USDJPY", True, 126D, 1)))
        ' The client's own group rows: each product reads its own row.
        Dim g = SF.FXSO.GroupSetting, c = SF.FXSO.clientUser
        Dim gs As New DataTable, client As New DataTable
        gs.Columns.Add(g.Product.Alias, GetType(String))
        gs.Columns.Add(g.LotsMultiplier.Alias, GetType(Decimal))
        gs.Columns.Add(g.MaxLotsPerDeal.Alias, GetType(Decimal))
        gs.Rows.Add("EURUSD", 0.5D, 10D)
        gs.Rows.Add("USDJPY", 1D, 20D)
        client.Columns.Add(c.LotsMultiplier.Alias, GetType(Decimal))
        client.Columns.Add(c.MaxLotsPerDeal.Alias, GetType(Decimal))
        client.Rows.Add(0.8D, 15D)
        ' Same products, but now with one group row per product and a single client row.
        Dim own As New CurrencyFunction(ProductTable(), New DataTable, {}, {}, gs, {}, {}, client, {}, {})
        ' For USDJPY (index 1) the multiplier comes out 1, which is the group row's value, not the
        ' client's 0.8.
        Assert.Equal(1D, own.GetClientLotsMultiplier(1))
        ' Max lots is 15 for USDJPY and 10 for EURUSD. In both cases that is the smaller of the
        ' group row's figure (20 or 10) and the client row's 15.
        Assert.Equal(15D, own.GetClientMaxLots(1))
        Assert.Equal(10D, own.GetClientMaxLots(0))
    End Sub

    <Fact>
    Public Sub AccountStatusRecord_figures()
        ' Every figure is set by hand, so no database is needed.
        Dim a As New AccountStatusRecord(True)
        a.Prebalance = 1000 : a.PandL = 200 : a.InDeposit = 100 : a.OutDeposit = 50
        a.DayCommissionValue = 10 : a.NightCommissionValue = 5 : a.Interest = 3
        a.MarginRequired = 300 : a.Floating = 20
        ' 1000 + 200 + 100 - 50 - 10 - 5 = 1235. Passing True also adds the interest of 3, giving
        ' 1238.
        Assert.Equal(1235D, a.Balance(False))
        Assert.Equal(1238D, a.Balance(True))
        ' 1235 plus floating 20 minus margin required 300 = 955.
        Assert.Equal(955D, a.ValidMargin(False))
        ' Holds for these figures: Equity and ValidMargin differ by exactly the margin required.
        Assert.Equal(a.MarginRequired, a.Equity(True) - a.ValidMargin(True))
        Dim b As New AccountStatusRecord(True)
        b.InDeposit = 50 : b.Floating = 7
        ' In the combined record InDeposit adds up (100 + 50), Prebalance keeps a's 1000, and
        ' Floating takes b's 7 instead of summing to 27.
        Dim s = a.AddBehind(b)
        Assert.Equal(150D, s.InDeposit)
        Assert.Equal(1000D, s.Prebalance)
        Assert.Equal(7D, s.Floating)
    End Sub

    <Fact>
    Public Sub SF_margin_and_formatting_helpers()
        ' Only the result 3200 for buy 5, sell 2 is checked. The longer overload is then compared
        ' against this two-argument form.
        Assert.Equal(3200D, SF.MarginRequired(5, 2))
        ' An Auto buy of 6 against sell 5 with 1 waiting: buy 2, sell 1.
        Assert.Equal(SF.MarginRequired(2, 1), SF.MarginRequired(0, 5, 6, 1, "Auto", True))
        ' A "New" buy of 1 with nothing held or waiting costs the same margin as a plain buy of 1.
        Assert.Equal(SF.MarginRequired(1, 0), SF.MarginRequired(0, 0, 1, 0, "New", True))
        Assert.Equal("1.23", CStr(SF.Floor(1.2378D, 2)))
        ' Negative values go down to -1.24, not toward zero, so Floor rounds toward minus
        ' infinity.
        Assert.Equal("-1.24", CStr(SF.Floor(-1.235D, 2)))
        ' Pads on the left up to the given width. A string already longer than the width, like
        ' "abcdef" against 3, comes back unchanged.
        Assert.Equal("   ab", SF.AddSpace(" ab", 5))
        Assert.Equal("abcdef", SF.AddSpace("abcdef", 3))
        Assert.True(SF.CMCUser("b1") And Not SF.ASAUser("b1"))
        Assert.True(SF.ITUserReal("i9") And Not SF.GBUser("x9"))
        ' The filter is built for both cases of the letter I, and the result is converted with
        ' CStr before comparing.
        Assert.Equal("u like 'I*' or u like 'i*' ", CStr(SF.MakeITFilter("u")))
        ' VIPUserName is shared state, and this value stays set after the test. The assembly-level
        ' attribute that turns off parallel runs keeps other tests from seeing it change mid-run.
        SF.VIPUserName = {"A", "B"}
        Assert.Equal("u = 'A' or u = 'B' ", SF.MakeVIPFilter("u"))
        ' "a" is not a VIP although "A" is listed, so the match is case-sensitive.
        Assert.False(SF.VIPUser("a"))
        Dim dt As New DataTable
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Value", GetType(Decimal))
        dt.Rows.Add("x", 1.25D)
        ' Each cell is right-aligned to width 10, each line ends with vbCr, and the decimal 1.25
        ' is printed with one decimal place as 1.3.
        Assert.Equal("      Name     Value" & vbCr & "         x       1.3" & vbCr, SF.DebugDataTable(dt))
        Dim perf As New SF.CalculatePerformance
        perf.MarkLastDifferent("a")
        perf.MarkLastDifferent("b")
        ' After two marks, "b" is read at s(2).
        Assert.Equal("b", perf.s(2))
        Assert.Equal("yyyy-MM-dd", SF.GetDateCalendarFormat().ShortDatePattern)
        ' The view is taken while the table still has one row. The second row is added only after
        ' this check.
        Assert.Equal(1, SF.DataTableToReadonlyView(dt).Count)
        Dim second = dt.Rows.Add("y", 2D)
        ' Compares row "x" with row "y" on Name, with one flag given per key column. The asserted
        ' result is 1.
        Assert.Equal(1, DataRowCompare(dt.Rows(0), {"Name"}, second, {False}))
    End Sub

    <Fact>
    Public Sub SF_packs_input_strings_errors_and_waiting_lots()
        Dim d As New DealerUser
        d.User_id.InputString = "D1"
        d.Password.InputString = Nothing
        ' The array holds the InputString of each field in field order, and Nothing stays Nothing.
        Dim packed = SF.PackToInputStringToArray(d)
        Assert.Equal({"D1", Nothing}, packed)
        Dim d2 As New DealerUser
        ' Unpacking into a fresh record restores the null, so the field reports IsNull instead of
        ' holding an empty string.
        SF.ChangeArrayToInputString(d2, packed)
        Assert.Equal("D1", d2.User_id.InputString)
        Assert.True(d2.Password.IsNull)

        Dim e As New ISError
        e.Add("Lots", ErrorType.NumberShouldPositive)
        e.Add("x", ErrorType.QuabeTecUserError)
        Dim msg() As String = Nothing, code() As Integer = Nothing
        ' Fills the two ByRef arrays, messages and codes, in matching order.
        SF.ISErrorToArray(e, msg, code)
        Dim back = SF.ArrayToISError(msg, code)
        Assert.Equal(2, back.Size)
        ' Error indexes start at 1, so ErrorCode(2) is the second error added.
        Assert.Equal(ErrorType.QuabeTecUserError, back.ErrorCode(2))
        ' The Acc form appends to the arrays it is given, so the two entries already there become
        ' four.
        SF.ISErrorToArrayAcc(e, msg, code)
        Assert.Equal({"Lots", "x", "Lots", "x"}, msg)

        Dim lo = SF.FXSO.LimitOrder
        Dim ldt As New DataTable
        For Each c In {lo.User_id.Alias, lo.Product.Alias, lo.ReachStatus.Alias}
            ldt.Columns.Add(c, GetType(String))
        Next
        ldt.Columns.Add(lo.BuyorSell.Alias, GetType(Boolean))
        ldt.Columns.Add(lo.PliqTransactionNumber.Alias, GetType(Long))
        ldt.Columns.Add(lo.Lots.Alias, GetType(Decimal))
        ' Four buy orders for one user and product, with different reach statuses. One has no
        ' PliqTransactionNumber (DBNull).
        ldt.Rows.Add("u", "EURUSD", "Upper", True, 5L, 2D)
        ldt.Rows.Add("u", "EURUSD", "Pending", True, 6L, 3D)
        ldt.Rows.Add("u", "EURUSD", "Lower", True, DBNull.Value, 4D)
        ldt.Rows.Add("u", "EURUSD", "Lower", True, 7L, 1D)
        Assert.Equal(3D, SF.LimitOrderWaitConfirmLots(ldt, "u", "EURUSD", True))
    End Sub

    <Fact>
    Public Sub QuabeTec_query_sql_in_both_dialects()
        Dim s = SF.FXSO.Staff
        Dim w As New ISConcatAnd
        w.Add(New ISOperator(s.Staff_id, "O'x", OperatorType.Equal, False))
        Dim o As New ISExpressionArray
        o.Add(New ISExpression(s.Staff_id))
        Dim sel As New ISSelectArray
        sel.Add(s.Staff_id)
        sel.Add(s.ForeignRole.RoleName)
        Dim my As New SqlLog(DatabaseType.MySqlV4_1)
        Dim acc As New SqlLog(DatabaseType.AccessV)
        Dim dt = my.Query(sel, w, o)
        acc.Query(sel, w, o)
        ' MySQL quotes column aliases with single quotes and Access with brackets. Both double the
        ' quote inside 'O''x', and both turn the foreign field into a left join aliased
        ' RoleRoleName.
        Assert.Equal("select Staff.Staff_id as 'Staff_id',Role.RoleName as 'RoleRoleName' from (Staff left join Role on Staff.RoleName=Role.RoleName ) where ( (Staff.Staff_id = 'O''x') ) order by Staff.Staff_id", my.Sql(0))
        Assert.Equal("select Staff.Staff_id as [Staff_id],Role.RoleName as [RoleRoleName] from (Staff left join Role on Staff.RoleName=Role.RoleName ) where ( (Staff.Staff_id = 'O''x') ) order by Staff.Staff_id", acc.Sql(0))
        ' Even with Rows at 0, the returned table has typed columns under the select aliases.
        Assert.Equal(GetType(String), dt.Columns("RoleRoleName").DataType)
        ' Each side's stop-limit orders join on its own transaction, under that side's aliases.
        Dim sp As New SettledPosition
        sel = New ISSelectArray
        sel.Add(sp.ForeignBuyTransaction.ForeignStopLossLimit.ForeignClientUser.User_id)
        sel.Add(sp.ForeignSellTransaction.ForeignStopProfitLimit.ForeignClientUser.User_id)
        my.Query(sel)
        Assert.Contains("left join LimitOrder as BuyStopLossLimit on BuyParty.StopLossLimitNumber=BuyStopLossLimit.LimitOrderNumber", my.Sql.Last)
        Assert.Contains("left join ClientUser as SellProfitClient on SellStopProfitLimit.User_id=SellProfitClient.User_id", my.Sql.Last)
        Assert.Contains("left join LimitOrder as SellStopProfitLimit on SellParty.StopProfitLimitNumber=", my.Sql.Last)
    End Sub

    ''' <summary>A culture that writes 1.5 as 1,5.</summary>
    Private Shared Function CommaCulture() As Globalization.CultureInfo
        ' InvariantCulture itself is read-only, so a writable clone is needed before its decimal
        ' separator can be changed.
        Dim c = CType(Globalization.CultureInfo.InvariantCulture.Clone(), Globalization.CultureInfo)
        c.NumberFormat.NumberDecimalSeparator = ","
        Return c
    End Function

    <Fact>
    Public Sub QuabeTec_expressions_keep_their_conditions()
        Dim my As New DatabaseVersion(DatabaseType.MySqlV4_1)
        Dim d As New Deposit
        Dim amount As New ISExpression(d.Amount)
        Dim named As New ISOperator(d.User_id, "u", OperatorType.Equal)
        ' Each operand is wrapped in its own parentheses, and ISNot renders as "Not (...)".
        Assert.Equal("((Not ((Deposit.User_id = 'u'))) and (Deposit.Amount > 5))", New ISOperator(New [ISNot](named), New ISOperator(d.Amount, "5", OperatorType.Greater), OperatorType.AndOperator).Generate(my))
        Assert.Equal("((IsNull (Deposit.Description)) and (Deposit.User_id = 'u'))", New ISOperator(New ISIsNull(New ISExpression(d.Description)), named, OperatorType.AndOperator).Generate(my))
        Assert.Equal("((sum(Deposit.Amount)) > 5)", New ISOperator(New ISSum(amount), New ISExpression(5), OperatorType.Greater).Generate(my))
        Assert.Equal("((abs(Deposit.Amount)) > 5)", New ISOperator(New ISAbs(amount), New ISExpression(5), OperatorType.Greater).Generate(my))
        Assert.Equal("((round(Deposit.Amount,1)) = 5)", New ISOperator(New ISRound(amount, 1), New ISExpression(5), OperatorType.Equal).Generate(my))
        ' A string given to ISFastExp.Equal is quoted as a literal, not taken as a field.
        Assert.Equal("('a' = 5)", ISFastExp.Equal("a", 5).Generate(my))
        ' ISIIfex with a missing value throws a plain Exception whose message is "falsestatement"
        ' followed by ISFastExp.ErrorMessage.
        Assert.Equal("falsestatement" & ISFastExp.ErrorMessage, Assert.Throws(Of Exception)(Function() ISFastExp.ISIIfex(True, 1, Nothing)).Message)
        Dim culture = Globalization.CultureInfo.CurrentCulture
        ' CurrentCulture is process-wide for this thread, so it is saved first and put back in
        ' Finally, whatever the assertion does.
        Globalization.CultureInfo.CurrentCulture = CommaCulture()
        Try
            ' The decimal is still written with a dot, so the SQL text does not follow the current
            ' culture.
            Assert.Equal("(Deposit.Amount = 1.5)", New ISOperator(amount, New ISExpression(1.5D), OperatorType.Equal).Generate(my))
        Finally
            Globalization.CultureInfo.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub QuabeTec_insert_update_delete_and_create_sql()
        Dim my As New SqlLog(DatabaseType.MySqlV4_1)
        Dim acc As New SqlLog(DatabaseType.AccessV)
        Dim d As New DealerUser
        d.User_id.InputString = "a\b'c"
        d.Password.InputString = "p"
        my.InsertUnsafe(d)
        acc.InsertUnsafe(d)
        ' MySQL escapes both the backslash and the quote with a backslash.
        Assert.Equal("insert into DealerUser(User_id,Password) values ('a\\b\'c','p')", my.Sql(0))
        ' Access leaves the backslash alone and only doubles the quote.
        Assert.Equal("insert into DealerUser(User_id,Password) values ('a\b''c','p')", acc.Sql(0))
        Dim w As New ISConcatAnd
        w.Add(New ISOperator(d.User_id, "x", OperatorType.Equal, False))
        my.UpdateUnsafe(d, w)
        ' Every field of the record is set, not just the ones that changed, and the where clause
        ' is reused as given.
        Assert.Equal("update DealerUser set DealerUser.User_id='a\\b\'c', DealerUser.Password='p' where ( (DealerUser.User_id = 'x') )", my.Sql.Last)
        my.DeleteUnSafe(d, w)
        acc.DeleteUnSafe(d, w)
        ' Delete has the "delete Table.* from Table" form.
        Assert.Equal("delete DealerUser.* from DealerUser where ( (DealerUser.User_id = 'x') )", my.Sql.Last)
        ' An increment over a matching row of a table with no system, in a culture that writes 1,5.
        Dim culture = Globalization.CultureInfo.CurrentCulture
        Globalization.CultureInfo.CurrentCulture = CommaCulture()
        Try
            ' Rows = 1 makes each query the library runs come back with one empty row.
            Dim one As New SqlLog(DatabaseType.MySqlV4_1) With {.Rows = 1}
            one.UpdateIncrementUnsafe(New Deposit().Amount, 1.5, Nothing)
            ' No where clause is added when none is given, and 1.5 keeps its dot despite the comma
            ' culture.
            Assert.Equal("update Deposit set Deposit.Amount=Deposit.Amount+1.5", one.Sql.Last)
        Finally
            Globalization.CultureInfo.CurrentCulture = culture
        End Try
        my.CreateTable(SF.FXSO.Deposit)
        acc.CreateTable(SF.FXSO.Deposit)
        ' MySQL gets int auto_increment, varchar(50), decimal(19,4) and bool. Access gets
        ' autoincrement, text, currency and yesno.
        Assert.Equal("create table Deposit(DepositNumber int auto_increment,User_id varchar(50) ,Amount decimal(19,4),Description varchar(50) ,IsCancel bool,SystemDate datetime,constraint Deposit_Pk Primary Key (DepositNumber))", my.Sql.Last)
        Assert.Equal("create table Deposit(DepositNumber autoincrement,User_id text,Amount currency,Description text,IsCancel yesno,SystemDate datetime,constraint Deposit_Pk Primary Key (DepositNumber))", acc.Sql.Last)
    End Sub

    Private Class Pair
        Inherits ISTable
        ''' <summary>
        ''' The constructor arguments differ between ISString and ISBoolean. The test shows A with
        ''' caption "A" and B with alias "Flag".
        ''' </summary>
        Public A As New ISString("A", Me, "", False, True, True, True)
        Public B As New ISBoolean(0, Me, "B", "Flag")
        Public Sub New()
            MyBase.New("Pair", "Pair", Nothing)
            CTC(Me).GiveFieldNameAndAlias()
            ' Runs after GiveFieldNameAndAlias, so the "P" prefix is added to aliases that already
            ' exist.
            CTC(Me).SetAliasAndFieldConcat("P")
            CTC(Me).ActivateTables()
            CTC(Me).ActivateFields()
        End Sub
    End Class

    <Fact>
    Public Sub QuabeTec_alias_concat_prefixes_the_fields()
        Dim t As New Pair
        Assert.Equal("P", CTC(t).Alias)
        Assert.Equal("PA", t.A.Alias)
        Assert.Equal("A", t.A.Caption)
        ' B's alias "Flag" becomes "PFlag", while A's caption stays unprefixed.
        Assert.Equal("PFlag", t.B.Alias)
    End Sub

    Private Class Owner
        Inherits ISTable
        ''' <summary>
        ''' Owner joins the given ISystem. A Nothing system gives a standalone instance, as
        ''' OwnerCopy uses below.
        ''' </summary>
        Public Id As New ISString("Id", Me, "", False, True)
        Public Sub New(ByVal s As ISystem)
            MyBase.New("Owner", "Owner", s)
            CTC(Me).GiveFieldNameAndAlias()
            CTC(Me).ActivateTables()
            CTC(Me).ActivateFields()
        End Sub
    End Class

    ''' <summary>Keeps a copy of its owner's row, so the owner's row may go.</summary>
    Private Class OwnerCopy
        Inherits ISTable
        Public Line As New ISString("Line", Me, "", False, True)
        Public OwnerId As New ISString("OwnerId", Me)
        Public Sub New(ByVal s As ISystem)
            MyBase.New("OwnerCopy", "OwnerCopy", s)
            ' OwnerId points at a separate Owner instance that has no system. The two flags are
            ' passed as False, True.
            CTC(Me).AddForeignTable(New Owner(Nothing), {OwnerId}, False, True)
            CTC(Me).GiveFieldNameAndAlias()
            CTC(Me).ActivateTables()
            CTC(Me).ActivateFields()
        End Sub
    End Class

    <Fact>
    Public Sub QuabeTec_delete_passes_over_a_row_copied_from_it()
        Dim sys As New ISystem
        ' Both tables are registered in the same ISystem, so a delete of Owner can see OwnerCopy.
        Dim o As New Owner(sys)
        Dim copy As New OwnerCopy(sys)
        Dim log As New SqlLog(DatabaseType.MySqlV4_1) With {.Rows = 1}
        o.Id.InputString = "o1"
        ' With every lookup finding a row, the delete still returns no errors, and the last SQL is
        ' the owner's own delete.
        Assert.Equal(0, log.DeleteRecord(o).Size)
        Assert.Equal("delete Owner.* from Owner where ( (Owner.Id = 'o1') )", log.Sql.Last)
    End Sub

    <Fact>
    Public Sub QuabeTec_validation_errors_in_the_chosen_language()
        Dim d As New Deposit
        d.User_id.InputString = "u"
        d.Amount.InputString = "abc"
        d.Description.InputString = Nothing
        d.IsCancel.InputString = "maybe"
        d.SystemDate.InputString = "2020-01-31"
        ' The errors come in field order: Amount, then Description, then IsCancel. User_id and
        ' SystemDate pass.
        Dim e = d.VerifyTableFields(True)
        Assert.Equal({ErrorType.NumberShouldNumberFormat, ErrorType.NullIsNotAllow, ErrorType.BooleanShouldTrueOrFalse},
                     Enumerable.Range(1, e.Size).Select(Function(i) e.ErrorCode(i)).ToArray())
        ' ErrorMessage holds a field caption, not a sentence. ToUserMessage builds the sentence
        ' from it.
        Assert.Equal(CTC(d).AllFields.elements(3).Caption, e.ErrorMessage(1))
        ' SF.LW.L is the shared language index, so it is saved here and restored in Finally.
        Dim oldL = SF.LW.L
        Try
            SF.LW.L = 0
            Dim english = e.ToUserMessage("Amount", ErrorType.NumberShouldNumberFormat)
            ' The user message ends with the name it was given.
            Assert.EndsWith(e.ErrorMessage(3), e.ToUserMessage(e.ErrorMessage(3), e.ErrorCode(3)))
            SF.LW.L = 1
            Assert.NotEqual(english, e.ToUserMessage("Amount", ErrorType.NumberShouldNumberFormat))
            Assert.Contains("Amount", english)
        Finally
            SF.LW.L = oldL
        End Try
        Dim out As New StringWriter
        ' Console output is captured into a StringWriter so the lines ListError writes can be
        ' counted.
        Console.SetOut(out)
        Try
            Assert.True(e.ListError())
            ' An empty ISError returns False.
            Assert.False(New ISError().ListError("none"))
        Finally
            ' Restores stdout with a new auto-flushing writer, because the original writer was not
            ' kept.
            Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        End Try
        ' Counts the non-empty lines written by both ListError calls together.
        Assert.Equal(4, out.ToString().Split(vbLf, StringSplitOptions.RemoveEmptyEntries).Length)
        Dim copy As ISError = Nothing
        ' Clone fills the ByRef argument.
        e.Clone(copy)
        Assert.Equal(e.Size, copy.Size)
    End Sub

    <Fact>
    Public Sub Schema_create_and_drop_tables_and_a_view()
        Dim my As New SqlLog(DatabaseType.MySqlV4_1)
        Dim fx As New FXS(True)
        ' No errors come back, and there is one create statement per table in myTables, starting
        ' with Menu.
        Dim err = fx.CreateTable(my, False)
        Assert.Equal(0, err.Size)
        Assert.Equal(fx.myTables.Size, my.Sql.Count)
        Assert.StartsWith("create table Menu(", my.Sql(0))
        my.Sql.Clear()
        ' The drop also starts with Menu.
        fx.DropTable(my)
        Assert.Equal("drop table Menu", my.Sql(0))
        Dim ps As New PriceS(True)
        ' The lookup by name returns the schema's own instance, not a copy.
        Assert.Same(ps.PriceRecord, ps.FoundBaseTableInstance("PriceRecord"))
        Dim v As New UserRoleView("Staff1", "Manager")
        Assert.Equal(3, v.ViewFields.Size)
        ' The union of the user and role parts is wrapped in a derived table called eee, and the
        ' outer where clause is written against eee.
        Dim sql = ViewGenerate(v, my.DBVersion, Nothing, New ISOperator(New ISExpression(v.FunctionName), "F", OperatorType.Equal, False))
        Assert.StartsWith("select FunctionName as FunctionName,UserAuthorAccessName as UserAuthorAccessName,Caption as Caption from (select UserAuthor.FunctionName", sql)
        Assert.Contains(" union select RoleAuthor.FunctionName as 'FunctionName'", sql)
        Assert.EndsWith(") as eee where (eee.FunctionName = 'F')", sql)
    End Sub

    <Fact>
    Public Sub Captions_follow_the_language()
        Dim oldL = SF.LW.L
        Try
            SF.LW.L = 0
            ' Caption is read again on each access, so changing L changes the text at once.
            Assert.Equal("User ID", SF.FXSO.clientUser.User_id.Caption)
            SF.LW.L = 1
            Assert.Equal("用戶代號", SF.FXSO.clientUser.User_id.Caption)
            Assert.Equal(SF.LW.Pending, SF.FXSO.LimitOrder.ReachStatus.DisplayWords("Pending"))
        Finally
            SF.LW.L = oldL
        End Try
        Dim lw As New LWClass
        ' Every caption has a word in each of the four languages; the Thai sell and buy read so.
        For Each f In GetType(LWClass).GetFields().Where(Function(x) x.FieldType Is GetType(String()))
            Dim words = CType(f.GetValue(lw), String())
            Assert.True(words.Length = 4 AndAlso words.All(Function(w) w IsNot Nothing), f.Name)
        Next
        Assert.Equal("ขาย", Trim(lw.Sell(3)))
        Assert.Equal("ซื้อ", Trim(lw.Buy(3)))
        Dim lwc As New LWCClass
        lwc.L = 2
        ' Replaces the shared SF.LW and DLLSC.LWC. These stay installed after this test.
        DLLSC.SetSC(lw, lwc)
        Assert.Same(lw, SF.LW)
        Assert.Same(lwc, DLLSC.LWC)
        Assert.NotEqual(lwc.NewChart(0), lwc.NewChart(2))
    End Sub

    <Fact>
    Public Sub A_query_request_travels_through_the_IS_writer_and_reader()
        Dim fx As New FXS(True)
        Dim rq As New FXMessageG.RequestISQuery
        rq.S = New ISSelectArray
        rq.S.Add(fx.clientUser.User_id)
        Dim w As New ISConcatOr
        w.Add(New ISOperator(fx.clientUser.User_id, "a", OperatorType.Equal, False))
        w.Add(New ISInSet(New ISExpression(fx.clientUser.GroupName), {"g1", "g2"}))
        rq.W = w
        rq.O = Nothing
        rq.IsDistinct = True
        Dim ms As New MemoryStream
        Dim g As New FXMessageG
        Dim wr As New MessageWriterIS(ms, fx)
        ' The message ID comes from FXMessageG for the request's type, and the reader uses the
        ' same generator to pick the type back.
        wr.WriteMessage(rq, g.GetMessageID(rq.GetType()))
        wr.Flush()
        ' The stream must be rewound before reading, or the reader would start at the end.
        ms.Position = 0
        ' The reader gets the same FXS instance, so fields resolve to that schema's objects.
        Dim back As FXMessageG.RequestISQuery = New MessageReaderIS(ms, fx).ReadMessage(g)
        Dim my As New DatabaseVersion(DatabaseType.MySqlV4_1)
        Assert.Equal(rq.W.Generate(my), back.W.Generate(my))
        ' Select index 1 is the first entry, and it comes back as the very same field instance.
        Assert.Same(fx.clientUser.User_id, back.S(1).SelectPart.getField)
        ' A Nothing order stays Nothing across the round trip.
        Assert.Null(back.O)
        Assert.True(back.IsDistinct)
    End Sub
End Class
