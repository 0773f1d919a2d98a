Imports FXClientUDLL.FXMessageG
Imports FXClientUDLL.FXProcessLoginAndRC

''' <summary>Jobs 8, 9, 10, 12 and 13: requests a client sends and the events their answers raise.</summary>
<Collection("server")>
Public Class DealingTests
    Private ReadOnly Server As ServerFixture

    Public Sub New(ByVal f As ServerFixture)
        Server = f
    End Sub

    ''' <summary>
    ''' Builds a buy order for C1 with UpperLimit 2 and the given product and lots, then packs the
    ''' table into the string array that limit-order messages carry.
    ''' </summary>
    Private Shared Function Order(ByVal product As String, ByVal lots As String) As String()
        Dim lo = SF.FXSO.LimitOrder
        CTC(lo).Reset()
        lo.User_id.InputString = "C1"
        lo.Product.InputString = product
        lo.BuyorSell.InputString = "true"
        lo.UpperLimit.InputString = "2"
        lo.Lots.InputString = lots
        ' Optional fields are set to Nothing so that values left from earlier use are not sent.
        For Each f In {lo.LowerLimit, lo.StopProfitLimit, lo.StopLossLimit, lo.FinalTransactionNumber, lo.PliqTransactionNumber, lo.PlaceDate, lo.UpdateDate, lo.ReachedDate1, lo.ReachedDate2, lo.DeleteDate}
            f.InputString = Nothing
        Next
        Return SF.PackToInputStringToArray(lo)
    End Function

    <Fact>
    Public Sub A_limit_order_is_placed_edited_and_cancelled()
        Dim client As FXClientProcess = Server.Login(LoginRole.Client, "C1", "C1p")
        Dim placed As New Replies(Of NewLimitOrderResult), edited As New Replies(Of EditLimitOrderResultNew), cancelled As New Replies(Of CancelLimitResultNew)
        AddHandler client.NewLimitOrderResult, AddressOf placed.Add
        AddHandler client.EditLimitOrderResultNew, AddressOf edited.Add
        AddHandler client.CancelLimitResultNew, AddressOf cancelled.Add
        Dim lo = SF.FXSO.LimitOrder
        ' Selects only C1's limit orders; the tests below expect at most one order at a time.
        Dim mine As New ISOperator(lo.User_id, "C1", OperatorType.Equal, False)

        ' Three orders are rejected for different reasons: an unknown product, zero lots, and a
        ' stop limit that refers to transaction 999, which does not exist. After that, a 2-lot
        ' order succeeds.
        client.Send(New NewLimitOrder With {.InputString = Order("XXX", "1")})
        Assert.Equal(LimitOrderReturn.ProductNotExist, placed.Take().Result)
        client.Send(New NewLimitOrder With {.InputString = Order("EURUSD", "0")})
        Assert.Equal(LimitOrderReturn.LotsNumberNotValid, placed.Take().Result)
        client.Send(New NewStopLimit With {.InputString = Order("EURUSD", "1"), .TransactionNumber = 999})
        Assert.Equal(LimitOrderReturn.PliqTransactionNumberNotFound, placed.Take().Result)
        client.Send(New NewLimitOrder With {.InputString = Order("EURUSD", "2")})
        Assert.Equal(LimitOrderReturn.Success, placed.Take().Result)
        Dim row = client.RC.Query(lo, mine).Rows(0)
        ' The new order's number is read back so that the edit and cancel requests can refer to
        ' it.
        Dim number As Long = row(lo.LimitOrderNumber.Alias)

        Dim input = Order("EURUSD", "3")
        ' Element 0 of the packed input is replaced with the order number, so the edit applies to
        ' the order just placed.
        input(0) = number.ToString()
        client.Send(New EditLimitOrder With {.InputString = input})
        Assert.Equal(LimitOrderReturn.Success, edited.Take().Result)
        ' The edit changed Lots from 2 to 3.
        Assert.Equal(3D, CDec(client.RC.Query(lo, mine).Rows(0)(lo.Lots.Alias)))

        client.Send(New CancelLimit With {.LimitOrder = number})
        Assert.Equal(LimitOrderReturn.Success, cancelled.Take().Result)
        Assert.Equal(0, client.RC.Query(lo, mine).Rows.Count)
        ' A second cancel of the same number returns LimitOrderNumberNotFound.
        client.Send(New CancelLimit With {.LimitOrder = number})
        Assert.Equal(LimitOrderReturn.LimitOrderNumberNotFound, cancelled.Take().Result)
        Dim gone As New Replies(Of CancelLimitResult)
        AddHandler client.CancelLimitResult, AddressOf gone.Add
        ' CancelLimitR is answered by the older CancelLimitResult event, not CancelLimitResultNew,
        ' so a separate handler is attached for it.
        client.Send(New CancelLimitR With {.LimitOrder = number})
        Assert.Equal(1, gone.Take().SuccessDeletedReached)
        client.CloseConnection()
    End Sub

    <Fact>
    Public Sub A_quote_is_allowed_and_dealt_or_stopped()
        Dim client As FXClientProcess = Server.Login(LoginRole.Client, "C1", "C1p")
        Dim allowed As New Replies(Of QuoteAllow), stopped As New Replies(Of QuoteStop), deals As New Replies(Of TransactionDealByDealerClient)
        AddHandler client.QuoteAllow, AddressOf allowed.Add
        AddHandler client.QuoteStop, AddressOf stopped.Add
        AddHandler client.TransactionDealByDealerClient, AddressOf deals.Add

        ' A quote for EURUSD is allowed, and a confirmed 2-lot buy becomes a new transaction whose
        ' number comes back with the deal event.
        client.Send(New StartQuote With {.Currency = "EURUSD", .BuyOrSell = True})
        allowed.Take()
        client.Send(New TransactionWantConfirm With {.Currency = "EURUSD", .Amount = 2, .Price = 1, .BuyOrSell = True, .User_id = "C1", .TransactionType = ISEnumAutoNewPliq.AutoNewPliqtSatus.New})
        Dim deal = deals.Take()
        Assert.Equal(TransactionReturn.Success, deal.Result)
        Dim t = SF.FXSO.Transaction
        ' The stored transaction is found by the number from the deal, and its owner and type are
        ' checked.
        Dim row = client.RC.Query(t, New ISOperator(t.TransactionNumber, deal.TransactionNumber.ToString(), OperatorType.Equal, False)).Rows(0)
        Assert.Equal("C1", CStr(row(t.User_id.Alias)))
        Assert.Equal("New", CStr(row(t.TransactionType.Alias)))
        client.Send(New QuoteCancel)

        ' A USDJPY quote is refused with QuoteStop, and a deal request for it returns
        ' ProductNotAvaliable.
        client.Send(New StartQuote With {.Currency = "USDJPY", .BuyOrSell = False})
        stopped.Take()
        client.Send(New TransactionWantConfirm With {.Currency = "USDJPY", .Amount = 1, .User_id = "C1"})
        Assert.Equal(TransactionReturn.ProductNotAvaliable, deals.Take().Result)
        client.Send(New QuoteTimeOut)
        client.CloseConnection()
    End Sub

    <Fact>
    Public Sub A_new_password_and_settings_are_kept()
        ' A separate client, C2, is used so that its password change does not break C1's logins in
        ' other tests.
        Server.AddClient("C2")
        Dim client As FXClientProcess = Server.Login(LoginRole.Client, "C2", "C2p")
        Dim changed As New Replies(Of ChangePasswordResult)
        AddHandler client.ChangePasswordResult, AddressOf changed.Add
        client.Send(New ClientSetting With {.SettingDealLots = 4, .SettingDealType = ISEnumAutoNewPliq.AutoNewPliqtSatus.Pliq, .SettingLimitBuyOrSell = True})
        ' Saving Main twice leaves only the latest product: Main ends as EURUSD, and Second keeps
        ' USDJPY.
        client.Send(New SaveCurrnecy With {.ControlName = "Main", .Product = "USDJPY"})
        client.Send(New SaveCurrnecy With {.ControlName = "Main", .Product = "EURUSD"})
        client.Send(New SaveCurrnecy With {.ControlName = "Second", .Product = "USDJPY"})
        client.Send(New ChangePassowrd With {.password = "new2"})
        ' The test waits for the password result before closing, so the change is in place before
        ' the logins below.
        changed.Take()
        client.CloseConnection()

        Dim r As LoginVerifyResult = Nothing
        ' The old password is now rejected.
        Server.Login(LoginRole.Client, "C2", "C2p", r).CloseConnection()
        Assert.False(r.OK)
        client = Server.Login(LoginRole.Client, "C2", "new2", r)
        Assert.True(r.OK)
        Dim pp = SF.FXSO.ProductPosition
        ' Each position becomes "ControlName Product", and the list is sorted so that row order
        ' does not matter.
        Assert.Equal({"Main EURUSD", "Second USDJPY"}, r.ProductPosition.Rows.Cast(Of DataRow).Select(Function(x) x(pp.ControlName.Alias) & " " & x(pp.Product.Alias)).OrderBy(Function(x) x).ToArray())
        Dim c = SF.FXSO.clientUser
        Dim row = client.RC.Query(c, New ISOperator(c.User_id, "C2", OperatorType.Equal, False)).Rows(0)
        Assert.Equal(4D, CDec(row(c.SettingDealLots.Alias)))
        Assert.Equal("Pliq", CStr(row(c.SettingDealType.Alias)))
        ' Booleans read back on the way survive the update.
        Assert.True(CBool(row(c.SettingLimitBuyOrSell.Alias)))
        client.CloseConnection()
    End Sub

    <Fact>
    Public Sub Historical_prices_come_newest_first()
        ' Three OneMin rows at 10:00, 10:01 and 10:02 plus one OneDay row are inserted, so the
        ' test can check both the period filter and the cutoff time.
        Server.Staff.RC.Execute("insert into PriceRecord(Symbol,Period,PriceDate,OpenAsk,HighAsk,LowAsk,CloseAsk,OpenBid,HighBid,LowBid,CloseBid) values " &
            "('EURUSD','OneMin','2024-01-01 10:00:00',1,2,1,2,1,2,1,2),('EURUSD','OneMin','2024-01-01 10:01:00',2,3,2,3,2,3,2,3)," &
            "('EURUSD','OneMin','2024-01-01 10:02:00',3,3,3,3,3,3,3,3),('EURUSD','OneDay','2024-01-01 00:00:00',1,1,1,1,1,1,1,1)")
        ' The chart connection does not log in. Requests are sent only after CorrectVersion
        ' confirms that the message layouts match.
        Dim chart As New FXChartProcess({"127.0.0.1"}, Server.Port, "", Nothing, SF.FXSO)
        Dim ready As New Replies(Of SocketManagedU.SystemMessageGroup.CorrectVersion), results As New Replies(Of RequestHistoricalResult), removed As New Replies(Of RemoveAllPriceSuccess)
        AddHandler chart.CorrectVersion, AddressOf ready.Add
        AddHandler chart.RequestHistoricalResult, AddressOf results.Add
        AddHandler chart.RemoveAllPriceSuccess, AddressOf removed.Add
        ready.Take()
        ' With LatestTime at 10:02, the 10:02 row and the OneDay row are left out, so the rows
        ' come back as 10:01 and then 10:00.
        Assert.True(chart.Send(New RequestHistoricalPrice With {.Product = "EURUSD", .Period = "OneMin", .LatestTime = New Date(2024, 1, 1, 10, 2, 0)}))
        Dim data = results.Take().Data
        Dim p = SF.FXSO.Product
        Assert.Equal({New Date(2024, 1, 1, 10, 1, 0), New Date(2024, 1, 1, 10, 0, 0)}, data.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("PriceDate"))).ToArray())
        ' RequestPrice is only sent; the test then waits for the RemoveAllPrice confirmation
        ' before closing.
        chart.Send(New RequestPrice With {.Product = "EURUSD", .Period = "OneMin"})
        chart.Send(New RemoveAllPrice)
        removed.Take()
        chart.CloseConnection()
    End Sub

    <Fact>
    Public Sub A_demo_account_is_registered_and_logs_in()
        Dim reg As New FXRegisterDemoUserProcess({"127.0.0.1"}, Server.Port, "", Nothing, SF.FXSO)
        Dim ready As New Replies(Of SocketManagedU.SystemMessageGroup.CorrectVersion), codes As New Replies(Of DemoUserRequestVerificationCodeAndResult), results As New Replies(Of DemoUserRegisterAndResult)
        AddHandler reg.CorrectVersion, AddressOf ready.Add
        AddHandler reg.DemoUserRequestVerificationCodeAndResult, AddressOf codes.Add
        AddHandler reg.DemoUserRegisterAndResult, AddressOf results.Add
        ready.Take()
        reg.Send(New DemoUserRequestVerificationCodeAndResult)
        ' The verification code arrives as bytes and is read as ASCII text.
        Dim code = Text.Encoding.ASCII.GetString(codes.Take().Result)

        ' The second input, Email, is empty. Even though the code is correct, registration fails
        ' with one StringNeedToInput error.
        reg.Send(New DemoUserRegisterAndResult With {.InputString = {"123", "", "Ann", "Lee", "", ""}, .VerificationCode = code})
        Dim r = results.Take()
        Assert.False(r.VerificationCodeSuccess)
        ' The message and code arrays from the reply are turned back into an error list, whose
        ' first message is the Email field's caption.
        Dim e = SF.ArrayToISError(r.Msg, r.Code)
        Assert.Equal(1, e.Size)
        Assert.Equal(ErrorType.StringNeedToInput, e.ErrorCode(1))
        Assert.Equal(SF.FXSO.clientUser.Email.Caption, e.ErrorMessage(1))

        reg.Send(New DemoUserRegisterAndResult With {.InputString = {"123", "a@b.c", "Ann", "Lee", "", ""}, .VerificationCode = "wrong"})
        Assert.False(results.Take().VerificationCodeSuccess)
        reg.Send(New DemoUserRegisterAndResult With {.InputString = {"123", "a@b.c", "Ann", "Lee", "", ""}, .VerificationCode = code})
        r = results.Take()
        Assert.True(r.VerificationCodeSuccess)
        Assert.Empty(r.Msg)
        ' ServerDefault holds the new user id and its password; the id begins with the "D" prefix
        ' that DatabaseTests sets back.
        Assert.Equal("D100001", r.ServerDefault(0))
        reg.CloseConnection()

        Dim login As LoginVerifyResult = Nothing
        Server.Login(LoginRole.Client, r.ServerDefault(0), r.ServerDefault(1), login).CloseConnection()
        Assert.True(login.OK)
    End Sub
End Class
