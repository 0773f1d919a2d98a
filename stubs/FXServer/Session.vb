' Part of the plain stand-in for the FX server (stubs/FXServer): one client connection, with its
' own tables (FXS, PriceS) and its own database connection, so a transaction belongs to one client.
' Each request is answered from the request and the stored rows, through the library's QuabeTec code.
Imports SocketManagedU
Imports FXClientUDLL.FXMessageG

''' <summary>
''' Each arriving message is dispatched late-bound to the Handle overload of its runtime type, and
''' most handlers send one reply message back on the same connection. A successful Login keeps the
''' user name with its id and password fields, so the password, client setting and saved currency
''' handlers, which act on that user's row, need a login first. Deals and limit orders are stored as
''' asked, checked only against the stored users, products, transactions and orders and for a
''' positive lot count. A cut connection removes the session from the server and closes its database
''' connection.
''' </summary>
Public Class Session
    Private ReadOnly Owner As Server
    Private ReadOnly Sys As New FXS(False)
    Private ReadOnly Prices As New PriceS(False)
    Private ReadOnly Db As MariaConnection
    Private WithEvents Conn As FXClientConnection
    Private User As String
    Private UserField, PasswordField As ISField
    Private VerificationCode As String

    Public Sub New(ByVal owner As Server, ByVal tcp As TcpClient)
        Me.Owner = owner
        Db = New MariaConnection(owner.ConnectionString)
        Conn = New FXClientConnection(New Socket(tcp), Nothing, Sys)
        Conn.Start()
    End Sub

    ''' <summary>FXClientConnection's own Send(SystemSetting) shadows the base Send by name.</summary>
    Friend Sub Send(ByVal m As UserMessage)
        CType(Conn, ConnectionManaged).Send(m)
    End Sub

    Private Sub Conn_MessageArrived(ByVal sender As ConnectionManaged, ByVal m As UserMessage) Handles Conn.MessageArrived
        Try
            ' Late bound: the Handle overload of the message's own type; a message with none is taken quietly.
            Handle(CObj(m))
        Catch ex As Reflection.AmbiguousMatchException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        End Try
    End Sub

    Private Sub Conn_Cut(ByVal sender As ConnectionManaged) Handles Conn.ConnectionCutManuallyIF
        Owner.Remove(Me)
        Db.Close()
    End Sub

    Private Sub Conn_CutSuddenly(ByVal sender As ConnectionManaged, ByVal e As Exception) Handles Conn.ConnectionCutSuddenlyIF
        Conn_Cut(sender)
    End Sub

    Private Function Where(ByVal f As ISField, ByVal v As String) As ISConcatAnd
        Dim w As New ISConcatAnd
        w.Add(New ISOperator(f, v, OperatorType.Equal, False))
        Return w
    End Function

    Private Function Exists(ByVal f As ISField, ByVal v As String) As Boolean
        Return v IsNot Nothing AndAlso Db.Query(f.ParentTable, Where(f, v)).Rows.Count > 0
    End Function

    Private Function NextNumber(ByVal f As ISField) As String
        Dim s As New ISSelectArray
        s.Add(New ISSelect(New ISMax(New ISExpression(f)), "a", "a"))
        Dim v As Object = Db.Query(s).Rows(0)(0)
        Return If(v Is DBNull.Value, 1, CLng(v) + 1).ToString()
    End Function

#Region "Version and login"
    Public Sub Handle(ByVal m As SystemMessageGroup.Version)
        If m.Signature = Conn.Group.Signature() Then
            Send(New SystemMessageGroup.CorrectVersion)
        Else
            Send(New SystemMessageGroup.WrongVersion)
        End If
    End Sub

    Public Sub Handle(ByVal m As ClientLoginWithReloginWithProduct)
        Login(Sys.clientUser.User_id, Sys.clientUser.Password, m.Username, m.Password)
    End Sub

    Public Sub Handle(ByVal m As ClientLoginWithRelogin)
        Login(Sys.clientUser.User_id, Sys.clientUser.Password, m.Username, m.Password)
    End Sub

    Public Sub Handle(ByVal m As DealerLoginWithReloginWithProduct)
        Login(Sys.DealerUser.User_id, Sys.DealerUser.Password, m.Username, m.Password)
    End Sub

    Public Sub Handle(ByVal m As StaffLogin)
        Login(Sys.Staff.Staff_id, Sys.Staff.Password, m.Username, m.Password)
    End Sub

    Public Sub Handle(ByVal m As AgentLoginWithReloginWithProduct)
        Login(Sys.Agent.User_id, Sys.Agent.Password, m.Username, m.Password)
    End Sub

    Public Sub Handle(ByVal m As AgentViewerLoginWithRelogin)
        Login(Sys.Agent.User_id, Sys.Agent.Password, m.Username, m.Password)
    End Sub

    ''' <summary>OK when the user's row holds that password; the reply carries the user's
    ''' ProductPosition rows.</summary>
    Private Sub Login(ByVal id As ISField, ByVal pw As ISField, ByVal name As String, ByVal password As String)
        Dim r As New LoginVerifyResult
        Dim dt As DataTable = Db.Query(id.ParentTable, Where(id, name))
        r.OK = dt.Rows.Count = 1 AndAlso PublicModule.CheckNull(dt.Rows(0)(pw.Alias)) = password
        If r.OK Then
            User = name
            UserField = id
            PasswordField = pw
            r.ProductPosition = Db.Query(Sys.ProductPosition, Where(Sys.ProductPosition.User_id, name))
            Owner.Login(CTC(id.ParentTable).Name & "/" & name, Me)
        End If
        Send(r)
    End Sub
#End Region

#Region "Database requests"
    ''' <summary>The rows, or the error's text in ErrorString.</summary>
    Private Sub AnswerQuery(ByVal q As Func(Of DataTable))
        Dim r As New QueryResult
        Try
            r.DT = q()
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    ''' <summary>The ISError as arrays in a ConnectionResult; an exception becomes an Unknown error.</summary>
    Private Sub Answer(ByVal op As Func(Of ISError))
        Dim e As ISError
        Try
            e = op()
        Catch ex As Exception
            e = New ISError
            e.Add(ex.Message, ErrorType.Unknown)
        End Try
        Dim r As New ConnectionResult
        SF.ISErrorToArray(e, r.Msg, r.Code)
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As RequestISQuery)
        AnswerQuery(Function() Db.Query(m.S, m.W, m.O, m.G, m.IsDistinct))
    End Sub

    Public Sub Handle(ByVal m As RequestISQueryJoin)
        AnswerQuery(Function() Db.QueryJoin(m.S, m.W))
    End Sub

    Public Sub Handle(ByVal m As RequestQuery)
        AnswerQuery(Function() Db.Query(MariaConnection.FromAccess(m.Query), If(m.DT, New DataTable)))
    End Sub

    Public Sub Handle(ByVal m As ExecuteNonQuery)
        Dim r As New ExecuteNonQueryResult
        Try
            Db.Execute(MariaConnection.FromAccess(m.c), m.MustThrowException, m.writelog)
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As QuabeTecOperation)
        Answer(Function()
                   Dim t As ISTable = Sys.FoundBaseTableInstance(m.TableName)
                   SF.ChangeArrayToInputString(t, m.InputString)
                   Dim fields As ISFieldArray = Nothing
                   If m.UpdateFields IsNot Nothing Then
                       fields = New ISFieldArray
                       For Each f In Enumerable.Range(1, CTC(t).Fields.Size).Select(Function(i) CTC(t).Fields.elements(i)).Where(Function(x) m.UpdateFields.Contains(x.Name))
                           fields.Add(f)
                       Next
                   End If
                   Select Case m.OperationType
                       Case QuabeTecOperationType.Insert
                           Return Db.InsertRecord(t)
                       Case QuabeTecOperationType.Update
                           Return Db.UpdateRecordWithoutTransaction(t, fields)
                       Case QuabeTecOperationType.UpdateIncludePrimary
                           Return Db.UpdateRecordWithoutTransaction(t, fields, True)
                       Case QuabeTecOperationType.Delete
                           Return Db.DeleteRecord(t)
                       Case Else
                           Return Db.DeleteRecordWithoutTransaction(t)
                   End Select
               End Function)
    End Sub

    Public Sub Handle(ByVal m As GetFromDatabase)
        Answer(Function()
                   Dim t As ISTable = Sys.FoundBaseTableInstance(m.TableName)
                   For i As Integer = 1 To CTC(t).PrimaryFields.Size
                       CTC(t).PrimaryFields.elements(i).InputString = m.KeyInputString(i - 1)
                   Next
                   Return Db.GetFromDatabaseToInputString(t)
               End Function)
    End Sub

    ''' <summary>1 begins, 2 commits, 3 rolls back; a failure comes back as an Unknown error.</summary>
    Public Sub Handle(ByVal m As FXMessageG.TransactionType)
        Dim r As New TransactionResult
        r.Msg = {}
        r.Code = {}
        Try
            Select Case m.TType
                Case 1
                    Db.BeginTransaction()
                Case 2
                    Db.CommitTransaction()
                Case 3
                    Db.RollBackTransaction()
            End Select
        Catch ex As Exception
            r.Msg = {ex.Message}
            r.Code = {ErrorType.Unknown}
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As FXMessageG.SystemSetting)
        Sys.SystemSetting.SetValue(m.Name, m.value, Db)
    End Sub
#End Region

#Region "Dealing, limit orders and account"
    Private Function Text(ByVal d As Decimal) As String
        Return d.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function DealAllowed(ByVal product As String) As Boolean
        Dim p = Sys.Product
        Dim dt As DataTable = Db.Query(p, Where(p.ProductName, product))
        Return dt.Rows.Count = 1 AndAlso CBool(dt.Rows(0)(p.AllowDeal.Alias)) AndAlso CBool(dt.Rows(0)(p.BackOfficeAllowDeal.Alias))
    End Function

    Public Sub Handle(ByVal m As StartQuote)
        If DealAllowed(m.Currency) Then
            Send(New QuoteAllow)
        Else
            Send(New QuoteStop)
        End If
    End Sub

    ''' <summary>Records the deal as asked, with no dealing rules: a Transaction row.</summary>
    Public Sub Handle(ByVal m As TransactionWantConfirm)
        Dim r As New TransactionDealByDealerClient
        r.Product = m.Currency
        r.Price = m.Price
        r.BuyOrSell = m.BuyOrSell
        r.Lots = m.Amount
        Dim userId As String = If(String.IsNullOrEmpty(m.User_id), User, m.User_id)
        If Not Exists(Sys.clientUser.User_id, userId) Then
            r.Result = TransactionReturn.UserNotFound
        ElseIf Not DealAllowed(m.Currency) Then
            r.Result = TransactionReturn.ProductNotAvaliable
        Else
            Dim t = Sys.Transaction
            CTC(t).Reset()
            t.TransactionNumber.InputString = NextNumber(t.TransactionNumber)
            t.User_id.InputString = userId
            t.Product.InputString = m.Currency
            t.Lots.InputString = Text(m.Amount)
            t.NonSettledLots.InputString = Text(m.Amount)
            t.Price.InputString = Text(m.Price)
            t.MarketPrice.InputString = Text(m.SourcePrice)
            t.TransactionType.InputString = m.TransactionType.ToString()
            t.TransactionDate.InputString = Now.ToString("yyyy-MM-dd HH:mm:ss")
            t.SystemDate.InputString = Today.ToString("yyyy-MM-dd")
            t.BuyorSell.InputString = m.BuyOrSell.ToString()
            t.IsCancel.InputString = "false"
            t.StopLossLimitNumber.InputString = Nothing
            t.StopProfitLimitNumber.InputString = Nothing
            ' Checked above; InsertRecord's foreign key check cannot query a null number key.
            Db.InsertUnsafe(t)
            r.Result = TransactionReturn.Success
            r.TransactionNumber = CLng(t.TransactionNumber.InputString)
        End If
        Send(r)
    End Sub

    ''' <summary>Stores the order under a new number; a stop-limit is tied to its transaction.</summary>
    Private Function PlaceLimitOrder(ByVal input As String(), ByVal pliq As String) As LimitOrderReturn
        Dim t = Sys.LimitOrder
        SF.ChangeArrayToInputString(t, input)
        Dim lots As Decimal
        If Not Exists(Sys.clientUser.User_id, t.User_id.InputString) Then Return LimitOrderReturn.UserNotExist
        If Not Exists(Sys.Product.ProductName, t.Product.InputString) Then Return LimitOrderReturn.ProductNotExist
        If Not Decimal.TryParse(t.Lots.InputString, NumberStyles.Float, CultureInfo.InvariantCulture, lots) OrElse lots <= 0 Then Return LimitOrderReturn.LotsNumberNotValid
        If pliq IsNot Nothing Then
            If Not Exists(Sys.Transaction.TransactionNumber, pliq) Then Return LimitOrderReturn.PliqTransactionNumberNotFound
            t.PliqTransactionNumber.InputString = pliq
        End If
        t.LimitOrderNumber.InputString = NextNumber(t.LimitOrderNumber)
        Return If(Db.InsertRecord(t).Size = 0, LimitOrderReturn.Success, LimitOrderReturn.Unknown)
    End Function

    Public Sub Handle(ByVal m As NewLimitOrder)
        Dim r As New NewLimitOrderResult
        r.Result = PlaceLimitOrder(m.InputString, Nothing)
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As NewStopLimit)
        Dim r As New NewLimitOrderResult
        r.Result = PlaceLimitOrder(m.InputString, m.TransactionNumber.ToString())
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As EditLimitOrder)
        Dim t = Sys.LimitOrder
        Dim r As New EditLimitOrderResultNew
        SF.ChangeArrayToInputString(t, m.InputString)
        If Not Db.PrimaryKeyExist(t) Then
            r.Result = LimitOrderReturn.LimitOrderNumberNotFound
        Else
            r.Result = If(Db.UpdateRecordWithoutTransaction(t).Size = 0, LimitOrderReturn.Success, LimitOrderReturn.Unknown)
        End If
        Send(r)
    End Sub

    Private Function CancelLimitOrder(ByVal number As Long) As LimitOrderReturn
        Dim t = Sys.LimitOrder
        t.LimitOrderNumber.InputString = number.ToString()
        If Not Db.PrimaryKeyExist(t) Then Return LimitOrderReturn.LimitOrderNumberNotFound
        Return If(Db.DeleteRecord(t).Size = 0, LimitOrderReturn.Success, LimitOrderReturn.Unknown)
    End Function

    Public Sub Handle(ByVal m As CancelLimit)
        Dim r As New CancelLimitResultNew
        r.Result = CancelLimitOrder(m.LimitOrder)
        Send(r)
    End Sub

    ''' <summary>SuccessDeletedReached: 0 when the order was deleted, 1 when it was already gone.</summary>
    Public Sub Handle(ByVal m As CancelLimitR)
        Dim r As New CancelLimitResult
        r.SuccessDeletedReached = If(CancelLimitOrder(m.LimitOrder) = LimitOrderReturn.Success, 0, 1)
        Send(r)
    End Sub

    ''' <summary>Loads the logged-in user's row, lets change set fields, and writes it back.</summary>
    Private Sub UpdateUser(ByVal change As Action)
        UserField.InputString = User
        If Db.GetFromDatabaseToInputString(UserField.ParentTable).Size > 0 Then Return
        change()
        Db.UpdateRecordWithoutTransaction(UserField.ParentTable).ListError()
    End Sub

    Public Sub Handle(ByVal m As ChangePassowrd)
        UpdateUser(Sub() PasswordField.InputString = m.password)
        Send(New ChangePasswordResult)
    End Sub

    Public Sub Handle(ByVal m As ClientSetting)
        Dim c = Sys.clientUser
        If UserField Is Nothing OrElse UserField.ParentTable IsNot c Then Return
        UpdateUser(Sub()
                       c.SettingDealLots.InputString = Text(m.SettingDealLots)
                       c.SettingDealType.InputString = m.SettingDealType.ToString()
                       c.SettingLimitLots.InputString = Text(m.SettingLimitLots)
                       c.SettingLimitType.InputString = m.SettingLimitType.ToString()
                       c.SettingLimitBuyOrSell.InputString = m.SettingLimitBuyOrSell.ToString()
                   End Sub)
    End Sub

    ''' <summary>The control's product in the user's ProductPosition row, given back at the next login.</summary>
    Public Sub Handle(ByVal m As SaveCurrnecy)
        Dim p = Sys.ProductPosition
        p.User_id.InputString = User
        p.ControlName.InputString = m.ControlName
        p.Product.InputString = m.Product
        If Db.PrimaryKeyExist(p) Then
            Db.UpdateRecordWithoutTransaction(p).ListError()
        Else
            Db.InsertRecord(p).ListError()
        End If
    End Sub
#End Region

#Region "Charts"
    ''' <summary>The stored bars of that product and period before LatestTime, newest first.</summary>
    Public Sub Handle(ByVal m As RequestHistoricalPrice)
        Dim p = Prices.PriceRecord
        Dim w As New ISConcatAnd
        w.Add(Where(p.Symbol, m.Product))
        w.Add(Where(p.Period, m.Period))
        w.Add(New ISOperator(p.PriceDate, m.LatestTime.ToString("yyyy-MM-dd HH:mm:ss"), OperatorType.Smaller, False))
        Dim dt As DataTable = Db.Query(p, w)
        dt.DefaultView.Sort = p.PriceDate.Alias & " desc"
        Dim r As New RequestHistoricalResult
        r.Data = dt.DefaultView.ToTable()
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As RemoveAllPrice)
        Send(New RemoveAllPriceSuccess)
    End Sub
#End Region

#Region "Demo registration"
    ''' <summary>Stands in for the code a web or SMS service would deliver: it comes back in Result.</summary>
    Public Sub Handle(ByVal m As DemoUserRequestVerificationCodeAndResult)
        VerificationCode = Random.Shared.Next(100000, 1000000).ToString()
        m.Result = Encoding.ASCII.GetBytes(VerificationCode)
        Send(m)
    End Sub

    ''' <summary>A new ClientUser from the DemoUserTemplate, numbered by DemoUserPrefix and
    ''' DemoUserAccnumber; its user id and password come back in ServerDefault.</summary>
    Public Sub Handle(ByVal m As DemoUserRegisterAndResult)
        Dim c = Sys.clientUser
        Dim e As New ISError
        Dim input As String() = If(m.InputString, New String() {})
        Dim required As String() = {c.Phone.Caption, c.Email.Caption, "First Name", "Last Name"}
        For i As Integer = 0 To required.Length - 1
            If i >= input.Length OrElse String.IsNullOrWhiteSpace(input(i)) Then e.Add(required(i), ErrorType.StringNeedToInput)
        Next
        m.VerificationCodeSuccess = e.Size = 0 AndAlso m.VerificationCode IsNot Nothing AndAlso m.VerificationCode = VerificationCode
        If m.VerificationCodeSuccess Then
            Dim s = Sys.SystemSetting
            Dim tpl = Sys.ClientUserTemplate
            tpl.TemplateName.InputString = s.DemoUserTemplate(Db)
            e = Db.GetFromDatabaseToInputString(tpl)
            If e.Size = 0 Then
                CTC(c).Reset()
                For Each f In Enumerable.Range(1, CTC(tpl).Fields.Size).Select(Function(i) CTC(tpl).Fields.elements(i))
                    For i As Integer = 1 To CTC(c).Fields.Size
                        If CTC(c).Fields.elements(i).Name = f.Name Then CTC(c).Fields.elements(i).InputString = f.InputString
                    Next
                Next
                Dim number As String = s.DemoUserAccnumber(Db)
                c.User_id.InputString = s.DemoUserPrefix(Db) & number
                c.Password.InputString = Random.Shared.Next(100000, 1000000).ToString()
                c.Phone.InputString = input(0)
                c.Email.InputString = input(1)
                c.ClientName.InputString = input(2) & " " & input(3)
                e = Db.InsertRecord(c)
                If e.Size = 0 Then
                    s.DemoUserAccnumber(Db) = (CLng(number) + 1).ToString()
                    m.ServerDefault = {c.User_id.InputString, c.Password.InputString}
                End If
            End If
        End If
        SF.ISErrorToArray(e, m.Msg, m.Code)
        Send(m)
    End Sub
#End Region
End Class
