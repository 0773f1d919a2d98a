' Part of the plain stand-in for the FX server (stubs/FXServer): one client connection, with its
' own tables (FXS, PriceS) and its own database connection, so a transaction belongs to one client.
' Each request is answered from the request and the stored rows, through the library's QuabeTec code.
Imports SocketManagedU
Imports FXClientUDLL.FXMessageG

Public Class Session
    Private ReadOnly Owner As Server
    Private ReadOnly Sys As New FXS(False)
    Private ReadOnly Prices As New PriceS(False)
    Private ReadOnly Db As MariaConnection
    Private WithEvents Conn As FXClientConnection
    Private User As String
    Private UserTable As ISTable, UserField, PasswordField As ISField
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
            ' Late bound: the Handle overload of the message's own type, if there is one.
            Handle(CObj(m))
        Catch ex As MissingMemberException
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

    Private Function ErrorOf(ByVal ex As Exception) As ISError
        Dim e As New ISError
        e.Add(ex.Message, ErrorType.Unknown)
        Return e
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
            UserTable = id.ParentTable
            UserField = id
            PasswordField = pw
            r.ProductPosition = Db.Query(Sys.ProductPosition, Where(Sys.ProductPosition.User_id, name))
            Owner.Login(CTC(UserTable).Name & "/" & name, Me)
        End If
        Send(r)
    End Sub
#End Region

#Region "Database requests"
    Public Sub Handle(ByVal m As RequestISQuery)
        Dim r As New QueryResult
        Try
            r.DT = Db.Query(m.S, m.W, m.O, m.G, m.IsDistinct)
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As RequestISQueryJoin)
        Dim r As New QueryResult
        Try
            r.DT = Db.QueryJoin(m.S, m.W)
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As RequestQuery)
        Dim r As New QueryResult
        Try
            r.DT = Db.Query(m.Query, If(m.DT, New DataTable))
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As ExecuteNonQuery)
        Dim r As New ExecuteNonQueryResult
        Try
            Db.Execute(m.c, m.MustThrowException, m.writelog)
        Catch ex As Exception
            r.ErrorString = ex.Message
        End Try
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As QuabeTecOperation)
        Dim e As ISError
        Try
            Dim t As ISTable = Sys.FoundBaseTableInstance(m.TableName)
            SF.ChangeArrayToInputString(t, m.InputString)
            Select Case m.OperationType
                Case QuabeTecOperationType.Insert
                    e = Db.InsertRecord(t)
                Case QuabeTecOperationType.Update
                    e = Db.UpdateRecordWithoutTransaction(t)
                Case QuabeTecOperationType.UpdateIncludePrimary
                    e = Db.UpdateRecordWithoutTransaction(t, Nothing, True)
                Case QuabeTecOperationType.Delete
                    e = Db.DeleteRecord(t)
                Case Else
                    e = Db.DeleteRecordWithoutTransaction(t)
            End Select
        Catch ex As Exception
            e = ErrorOf(ex)
        End Try
        Dim r As New ConnectionResult
        SF.ISErrorToArray(e, r.Msg, r.Code)
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As GetFromDatabase)
        Dim e As ISError
        Try
            Dim t As ISTable = Sys.FoundBaseTableInstance(m.TableName)
            For i As Integer = 1 To CTC(t).PrimaryFields.Size
                CTC(t).PrimaryFields.elements(i).InputString = m.KeyInputString(i - 1)
            Next
            e = Db.GetFromDatabaseToInputString(t)
        Catch ex As Exception
            e = ErrorOf(ex)
        End Try
        Dim r As New ConnectionResult
        SF.ISErrorToArray(e, r.Msg, r.Code)
        Send(r)
    End Sub

    ''' <summary>1 begins, 2 commits, 3 rolls back.</summary>
    Public Sub Handle(ByVal m As FXMessageG.TransactionType)
        Dim e As New ISError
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
            e = ErrorOf(ex)
        End Try
        Dim r As New TransactionResult
        SF.ISErrorToArray(e, r.Msg, r.Code)
        Send(r)
    End Sub

    Public Sub Handle(ByVal m As FXMessageG.SystemSetting)
        Sys.SystemSetting.SetValue(m.Name, m.value, Db)
    End Sub
#End Region
End Class
