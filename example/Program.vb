''' <summary>
''' What a front end does, against the server stand-in: register a demo account, log in with it,
''' read its own ClientUser row, place a limit order and cancel it, ask for historical prices.
''' Usage: Example address port
''' </summary>
Public Module Program
    ''' <summary>
    ''' Event handlers add replies to this queue and Wait takes them out. It is the only path by
    ''' which replies from the process objects reach the step-by-step code in Main.
    ''' </summary>
    Private ReadOnly Replies As New BlockingCollection(Of Object)

    ''' <summary>Prints each reply as it comes and hands it on.</summary>
    Private Sub Reply(ByVal m As Object)
        ' The type name is printed before the reply is queued, so every reply appears on the
        ' console even when Wait later skips over it.
        Console.WriteLine("<- " & m.GetType().Name)
        Replies.Add(m)
    End Sub

    ''' <summary>
    ''' Blocks until a reply of type T is taken. Any other reply taken on the way is dropped and no
    ''' later Wait can see it. Each take waits at most 20000 ms, so the whole call can last longer
    ''' while other replies keep arriving.
    ''' </summary>
    Private Function Wait(Of T)() As T
        Dim m As Object = Nothing
        Do
            If Not Replies.TryTake(m, 20000) Then Throw New TimeoutException("No " & GetType(T).Name)
        Loop Until TypeOf m Is T
        Return m
    End Function

    ''' <summary>
    ''' Returns 2 for wrong arguments, 1 when registration is refused and 0 after the last step.
    ''' </summary>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: Example address port")
            Return 2
        End If
        ' The process constructors take an array of addresses, and this passes a one-element
        ' array.
        Dim address As String() = {args(0)}
        ' CInt throws on a port that is not a number, before any connection is made.
        Dim port As Integer = CInt(args(1))

        Dim reg As New FXRegisterDemoUserProcess(address, port, "", Nothing, SF.FXSO)
        ' The handlers are attached before the first Wait, and nothing is sent until the server's
        ' CorrectVersion reply has been taken.
        AddHandler reg.CorrectVersion, AddressOf Reply
        AddHandler reg.DemoUserRequestVerificationCodeAndResult, AddressOf Reply
        AddHandler reg.DemoUserRegisterAndResult, AddressOf Reply
        Wait(Of SocketManagedU.SystemMessageGroup.CorrectVersion)()
        reg.Send(New DemoUserRequestVerificationCodeAndResult)
        ' The verification code arrives as bytes in Result. It is decoded as ASCII and sent back
        ' unchanged in the register request.
        Dim code As String = Text.Encoding.ASCII.GetString(Wait(Of DemoUserRequestVerificationCodeAndResult)().Result)
        Console.WriteLine("   verification code " & code)
        reg.Send(New DemoUserRegisterAndResult With {.InputString = {"5550100", "demo@example.com", "Demo", "User", "", ""}, .VerificationCode = code})
        Dim account = Wait(Of DemoUserRegisterAndResult)()
        reg.CloseConnection()
        ' Registration counts as refused when VerificationCodeSuccess is False or Msg holds any
        ' text, and either case exits with 1.
        If Not account.VerificationCodeSuccess OrElse account.Msg.Length > 0 Then
            SF.ArrayToISError(account.Msg, account.Code).ListError("The verification code was refused")
            Return 1
        End If
        ' ServerDefault(0) is used as the user id, and ServerDefault(1) is passed to the client
        ' constructor right after it.
        Dim user As String = account.ServerDefault(0)
        Console.WriteLine("   registered " & user)

        Dim client As New FXClientProcess(address, port, 0, False, "", user, account.ServerDefault(1), Nothing, SF.FXSO, {"EURUSD"})
        AddHandler client.LoginVerifyResult, AddressOf Reply
        AddHandler client.NewLimitOrderResult, AddressOf Reply
        AddHandler client.CancelLimitResultNew, AddressOf Reply
        ' The client process has no CorrectVersion wait, so the first reply waited for is the
        ' login result.
        Console.WriteLine("   login OK: " & Wait(Of LoginVerifyResult)().OK)

        Dim c = SF.FXSO.clientUser
        ' Carriage returns in the debug text become line feeds before printing.
        Console.Write(SF.DebugDataTable(client.RC.Query(c, New ISOperator(c.User_id, user, OperatorType.Equal, False))).Replace(vbCr, vbLf))

        Dim lo = SF.FXSO.LimitOrder
        ' The same LimitOrder object is reached through SF.FXSO, so it is reset before filling.
        ' The loop below then sets every field left unfilled here to Nothing.
        CTC(lo).Reset()
        lo.User_id.InputString = user
        lo.Product.InputString = "EURUSD"
        lo.BuyorSell.InputString = "true"
        lo.UpperLimit.InputString = "1.5"
        lo.Lots.InputString = "1"
        For Each f In {lo.LowerLimit, lo.StopProfitLimit, lo.StopLossLimit, lo.FinalTransactionNumber, lo.PliqTransactionNumber, lo.PlaceDate, lo.UpdateDate, lo.ReachedDate1, lo.ReachedDate2, lo.DeleteDate}
            f.InputString = Nothing
        Next
        client.Send(New NewLimitOrder With {.InputString = SF.PackToInputStringToArray(lo)})
        Console.WriteLine("   " & Wait(Of NewLimitOrderResult)().Result.ToString())
        Dim orders = client.RC.Query(lo, New ISOperator(lo.User_id, user, OperatorType.Equal, False))
        ' Rows(0) takes the first order found for the user. With no rows, this line throws before
        ' any cancel is sent.
        Dim number As Long = orders.Rows(0)(lo.LimitOrderNumber.Alias)
        Console.WriteLine("   limit order " & number)
        client.Send(New CancelLimit With {.LimitOrder = number})
        Console.WriteLine("   " & Wait(Of CancelLimitResultNew)().Result.ToString())
        client.CloseConnection()

        Dim chart As New FXChartProcess(address, port, "", Nothing, SF.FXSO)
        AddHandler chart.CorrectVersion, AddressOf Reply
        AddHandler chart.RequestHistoricalResult, AddressOf Reply
        Wait(Of SocketManagedU.SystemMessageGroup.CorrectVersion)()
        ' Prices are requested in one-minute periods up to the current local time.
        chart.Send(New RequestHistoricalPrice With {.Product = "EURUSD", .Period = "OneMin", .LatestTime = Now})
        Console.WriteLine("   " & Wait(Of RequestHistoricalResult)().Data.Rows.Count & " historical prices")
        chart.CloseConnection()
        Return 0
    End Function
End Module
