Imports FXClientUDLL.QuabeTec
Imports FXClientUDLL.SF

Public Class LimitOrder
    Inherits ISTable

    Public LimitOrderNumber As New ISNumber(SF.LimitOrderNumber(L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
    Public User_id As New ISString(SF.User_id(L), Me, "", False, False, True, True)
    Public Product As New ISString(SF.Product(L), Me, "", False, False, True, True)
    Public BuyorSell As New ISBoolean(SF.BuyOrSell(L), Me, "", False, False)
    Public UpperLimit As New ISNumber(SF.UpperLimitPrice(L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public LowerLimit As New ISNumber(SF.LowerLimitPrice(L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public StopProfitLimit As New ISNumber(SF.StopProfit(L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public StopLossLimit As New ISNumber(SF.StopLoss(L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public FinalTransactionNumber As New ISNumber(SF.TransactionNumber(L), Me, NumberType.LongNumber, False, "0", True, False, False, False)
    Public PliqTransactionNumber As New ISNumber(SF.PliqTransactionNumber(L), Me, NumberType.LongNumber, False, "0", True, False, False, False)
    Public Lots As New ISNumber(SF.Lots(L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public PlaceDate As New ISDateTime(SF.PlaceDate(L), Me, True, "0", True, False)
    Public UpdateDate As New ISDateTime(SF.UpdateDate(L), Me, True, "0", True, False)
    Public ReachedDate1 As New ISDateTime(SF.ReachedDate1(L), Me, True, "0", True, False)
    Public ReachedDate2 As New ISDateTime(SF.ReachedDate2(L), Me, True, "0", True, False)
    Public ReachStatus As New ISEnumReachStatus(SF.ReachStatus(L), Me)
    Public Duration As New ISEnumDuration(SF.Duration(L), Me)
    Public LimitOrderType As New ISEnumAutoNewPliq(SF.LimitOrderType(L), Me)
    Public DeleteDate As New ISDateTime(SF.DeleteDate(L), Me, True, "0", True, False)
    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.LimitOrder(L), ISys)
        ' Field initializers run after MyBase.new returns and before this line, so User_id and
        ' ForeignClientUser already exist here. The foreign table is added before names, aliases
        ' and activation, the same order as in every table in this file.
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class ISEnumReachStatus
    Inherits ISEnumStringWithLW

    ''' <summary>
    ''' Members take the values 0 to 10 in declaration order, and EnumValue converts to and from
    ''' that integer, so inserting or reordering members changes which name an integer maps to.
    ''' </summary>
    Public Enum ReachStatus
        Pending
        Upper
        Lower
        DeleteByClient
        DeleteByDealer
        DeleteByPliq
        DeleteByServer
        UpperLoss
        UpperProfit
        LowerLoss
        LowerProfit
    End Enum

    Public Property EnumValue() As ReachStatus
        Get
            ' CType does no range check, so an integer outside 0 to 10 yields an unnamed
            ' ReachStatus instead of an error.
            Return CType(EnumIntegerValue, ReachStatus)
        End Get
        Set(ByVal value As ReachStatus)
            EnumIntegerValue = value
        End Set
    End Property

    ''' <summary>
    ''' The row holds the member name as text, so LowerProfit matches only a cell reading
    ''' "LowerProfit". Renaming a member stops it matching rows that are already stored.
    ''' </summary>
    Public Function CompareDataRowValue(ByVal dr As Silverlight.DataRow, ByVal value As ReachStatus) As Boolean
        Return dr([Alias]) = value.ToString
    End Function
End Class

Public Class ISEnumDuration
    Inherits ISEnumStringWithLW

    ''' <summary>
    ''' OneDay is 0 and OneWeek is 1, and the same ordering and naming rules as ReachStatus apply.
    ''' </summary>
    Public Enum Duration
        OneDay
        OneWeek
    End Enum

    Public Property EnumValue() As Duration
        Get
            ' An integer other than 0 or 1 gives an unnamed Duration without raising an error.
            Return CType(EnumIntegerValue, Duration)
        End Get
        Set(ByVal value As Duration)
            EnumIntegerValue = value
        End Set
    End Property

    Public Function CompareDataRowValue(ByVal dr As Silverlight.DataRow, ByVal value As Duration) As Boolean
        Return dr([Alias]) = value.ToString
    End Function
End Class

Public Class LoginLogoutRecordLog
    Inherits ISTable

    Public ConnectionNumber As New ISNumber(SF.User_id(L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public User_ID As New ISString(SF.User_id(L), Me, "", False, False, True, True)
    Public UserType As New ISString(SF.UserType(L), Me, "", False, False, True, True)
    Public InternetIP As New ISString(SF.InternetIP(L), Me, "", False, False, True, True)
    Public RemoteIP As New ISString(SF.RemoteIP(L), Me, "", False, False, True, True)
    Public EventType As New ISString(SF.Role(L), Me, "", False, False, True, True)
    Public EventTime As New ISDateTime(SF.Date_(L), Me, True, "0", False, False)
    Public EventDescription As New ISString(SF.Content(L), Me, "", False, False, True, True)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.LoginLogoutRecordLog(L), ISys)
        ' Unlike the other tables, no foreign table is added, so this table has no link to
        ' ClientUser.
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class MarginCutLots
    Inherits ISTable

    Public User_id As New ISString(SF.User_id(L), Me, "", False, True, True, True)
    Public Product As New ISString(SF.Product(L), Me, "", False, True, True, True)

    Public BuyLots As New ISNumber(SF.BuyLots(L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public SellLots As New ISNumber(SF.SellLots(L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NetLots As New ISNumber(SF.NetLots(L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public CutPrice As New ISNumber(SF.CutPrice(L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)

    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        ' The table name is a fixed literal here instead of an SF(L) caption as in the other
        ' tables.
        MyBase.new("斬倉價", ISys)
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub


End Class

Public Class MessageToClient
    Inherits ISTable

    Public MessageNumber As New ISNumber(SF.MessageNumber(L), Me, NumberType.LongNumber, False, "0", False, True, True, False)
    Public User_id As New ISString(SF.User_id(L), Me, "", True, False, True, True)
    Public Subject As New ISString(SF.Subject(L), Me, "", False, False, True, True)
    Public MainText As New ISString(SF.MainText(L), Me, "", False, False, True, True)
    Public SendDate As New ISDateTime(SF.SendDate(L), Me, True, "0", False, False)
    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.MessageToClient(L), ISys)
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, True, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class News
    Inherits ISTable

    Public NewsNumber As New ISNumber(SF.NewsNumber(L), Me, NumberType.LongNumber, False, "0", False, True, True, False)
    Public Date_ As New ISDateTime(SF.Date_(L), Me, True, "0", False, False)
    Public Subject As New ISString(SF.Subject(L), Me, "", False, False, True, True)
    Public MainText As New ISString(SF.MainText(L), Me, "", False, False, True, True)
    Public GroupName As New ISString(SF.GroupName(L), Me, "", False, False, True, True)
    Public ForeignGroup As New Group_(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.News(L), ISys)
        ' News links to Group_ through GroupName rather than through a user id.
        CTC(Me).AddForeignTable(ForeignGroup, {GroupName}, True, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub


End Class
