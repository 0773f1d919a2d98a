' Sends database requests through an FXProcessLoginAndRC and blocks the caller until each reply is
' in. Every operation follows one sequence: build a request object, reset OperationDone, send it,
' throw ConnectionDisconnectedException if sending fails, then wait on OperationDone and read the
' shared DT, Err or UnexpectedError field. One event and one set of result fields serve every
' operation, so calls must run one at a time and not overlap.
Imports FXClientUDLL.QuabeTec
Imports FXMessageG
Imports Silverlight


''' <summary>
''' Thrown by every DBconnection operation when Client.Send returns False. It is raised before any
''' wait, so a dropped connection does not leave the caller blocked.
''' </summary>
Public Class ConnectionDisconnectedException
    Inherits Exception
End Class
Public Class DBconnection
    Inherits ISConnection
    ''' <summary>
    ''' Reset before each send and waited on after it. It must be set elsewhere once the reply
    ''' fields are filled; otherwise the calling thread stays blocked in WaitOne.
    ''' </summary>
    Public OperationDone As New System.Threading.ManualResetEvent(False)
    ''' <summary>
    ''' The query methods read and return this field only after OperationDone is signalled.
    ''' </summary>
    Public DT As Silverlight.DataTable
    ''' <summary>
    ''' Any non-empty text makes the query methods and Execute throw it as an Exception instead of
    ''' returning.
    ''' </summary>
    Public UnexpectedError As String = ""
    ''' <summary>
    ''' Returned as it is by the record methods. DeleteRecord treats a Size of 0 as success.
    ''' </summary>
    Public Err As ISError
    Private Client As FXProcessLoginAndRC
    Sub New(ByVal C As FXProcessLoginAndRC, Optional ByVal OldRequestRubbishNow As Boolean = True)
        Me.Client = C
        DBVersion = New DatabaseVersion(DatabaseType.AccessV)
    End Sub
    Public Overrides Function Query(ByVal t As ISTable, ByVal SelectStatement As ISSelectArray, Optional ByVal WhereStatement As ISExpression = Nothing, Optional ByVal OrderStatement As ISExpressionArray = Nothing, Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, Optional ByVal IsDistinct As Boolean = False) As Silverlight.DataTable
        Dim RQ As New RequestISQuery
        RQ.S = SelectStatement
        RQ.W = WhereStatement
        RQ.O = OrderStatement
        RQ.G = GroupbyStatement
        RQ.IsDistinct = IsDistinct
        ' Each missing part is replaced with an empty array or a where expression built from True,
        ' so the request never carries Nothing.
        If RQ.S Is Nothing Then RQ.S = New ISSelectArray
        If RQ.W Is Nothing Then RQ.W = New ISExpression(True)
        If RQ.O Is Nothing Then RQ.O = New ISExpressionArray
        If RQ.G Is Nothing Then RQ.G = New ISExpressionArray
        ' The reset must come before Send. If a fast reply set the event and a reset followed it,
        ' that signal would be lost and WaitOne would never return.
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        If UnexpectedError <> "" Then
            Throw New Exception(UnexpectedError)
        End If
        DT.AcceptChanges()
        Return DT
    End Function

    Public Overloads Overrides Function QueryJoin(ByVal s As ISSelectArray, ByVal Ex As ISExpression) As Silverlight.DataTable
        Dim RQ As New RequestISQueryJoin
        RQ.S = s
        RQ.W = Ex
        If RQ.S Is Nothing Then RQ.S = New ISSelectArray
        If RQ.W Is Nothing Then RQ.W = New ISExpression(True)
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        If UnexpectedError <> "" Then
            Throw New Exception(UnexpectedError)
        End If
        DT.AcceptChanges()
        Return DT
    End Function
    Public Overrides Function Query(ByVal l As String, ByVal t As Silverlight.DataTable) As Silverlight.DataTable
        Dim RQ As New RequestQuery
        ' LatestSql is recorded before sending, so it holds the statement even when the send
        ' throws.
        LatestSql = l
        RQ.Query = l
        RQ.DT = t
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        If UnexpectedError <> "" Then
            Throw New Exception(UnexpectedError)
        End If
        DT.AcceptChanges()
        Return DT
    End Function
    Public Overrides Sub Execute(ByVal c As String, Optional ByVal MustThrowException As Boolean = False, Optional ByVal writelog As Boolean = True)
        Dim RQ As New ExecuteNonQuery
        LatestExecuteSql = c
        RQ.C = c
        RQ.MustThrowException = MustThrowException
        RQ.Writelog = writelog
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        ' Execute returns no data; only UnexpectedError reports a failure.
        OperationDone.WaitOne()
        If UnexpectedError <> "" Then
            Throw New Exception(UnexpectedError)
        End If
    End Sub

    Public Overrides Function InsertRecord(ByVal t As ISTable) As ISError
        Dim RQ As New QuabeTecOperation
        RQ.OperationType = QuabeTecOperationType.Insert
        RQ.TableName = CTC(t).Name
        RQ.InputString = PackToInputStringToArray(t)
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        ' Record failures come back as entries in Err rather than as exceptions. The one exception
        ' is a failed send.
        Return Err
    End Function
    Public Overrides Function UpdateRecordWithoutTransaction(ByVal t As ISTable, Optional ByVal UpdateFields As ISFieldArray = Nothing, Optional ByVal IncludePrimary As Boolean = False) As ISError
        Dim RQ As New QuabeTecOperation
        If IncludePrimary = True Then
            RQ.OperationType = QuabeTecOperationType.UpdateIncludePrimary
        Else
            RQ.OperationType = QuabeTecOperationType.Update
        End If

        RQ.TableName = CTC(t).Name
        RQ.InputString = PackToInputStringToArray(t)
        ' UpdateFields.elements is 1-based and RQ.UpdateFields is 0-based: for Size 3, elements
        ' 1..3 fill indexes 0..2. When Nothing is passed, the array is left unset.
        If UpdateFields IsNot Nothing Then
            ReDim RQ.UpdateFields(UpdateFields.Size - 1)
            For i = 1 To UpdateFields.Size
                RQ.UpdateFields(i - 1) = UpdateFields.elements(i).Name
            Next
        End If
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        Return Err
    End Function

    Public Overrides Function DeleteRecord(ByVal t As ISTable) As ISError
        ' Runs as four round trips in order: begin, delete, then commit or rollback. Each one
        ' waits on OperationDone in turn.
        BeginTransaction()
        Dim RQ As New QuabeTecOperation
        RQ.OperationType = QuabeTecOperationType.Delete
        RQ.TableName = CTC(t).Name
        RQ.InputString = PackToInputStringToArray(t)
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        ' An Err with no entries means the delete succeeded. The commit or rollback replaces Err,
        ' so the delete's own result is kept apart.
        Dim Result As ISError = Err
        If Result.Size = 0 Then
            CommitTransaction()
        Else
            RollBackTransaction()
        End If
        Return Result
    End Function
    Public Overrides Function DeleteRecordWithoutTransaction(ByVal t As ISTable) As ISError
        Dim RQ As New QuabeTecOperation
        RQ.OperationType = QuabeTecOperationType.DeleteWithoutTransaction
        RQ.TableName = CTC(t).Name
        RQ.InputString = PackToInputStringToArray(t)
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        Return Err
    End Function
    ''' <summary>
    ''' The three transaction methods differ only in the TType code they send. None of them reads
    ''' Err or UnexpectedError, so they report nothing back.
    ''' </summary>
    Public Overrides Sub BeginTransaction()
        Dim TT As New TransactionType
        TT.TType = 1
        OperationDone.Reset()
        If Client.Send(TT) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
    End Sub
    Public Overrides Sub CommitTransaction()
        Dim TT As New TransactionType
        TT.TType = 2
        OperationDone.Reset()
        If Client.Send(TT) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
    End Sub
    Public Overrides Sub RollBackTransaction()
        Dim TT As New TransactionType
        TT.TType = 3
        OperationDone.Reset()
        If Client.Send(TT) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
    End Sub
    Public Overrides Function GetFromDatabaseToInputString(ByVal t As ISTable, Optional ByVal updatefields As ISFieldArray = Nothing) As ISError
        ' The base implementation runs first. Then the primary-key InputStrings are gathered in
        ' PrimaryFields order, from 1-based elements into a 0-based array, and sent as the lookup
        ' key.
        MyBase.GetFromDatabaseToInputString(t, updatefields)
        Dim RQ As New FXMessageG.GetFromDatabase
        Dim Pk(CTC(t).PrimaryFields.Size - 1) As String
        For i = 1 To CTC(t).PrimaryFields.Size
            Pk(i - 1) = CTC(t).PrimaryFields.elements(i).InputString
        Next
        RQ.KeyInputString = Pk
        RQ.TableName = CTC(t).Name
        OperationDone.Reset()
        If Client.Send(RQ) = False Then
            Throw New ConnectionDisconnectedException
        End If
        OperationDone.WaitOne()
        Return Err
    End Function
End Class
