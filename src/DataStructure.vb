' Declares table classes for limit orders, login/logout records, margin-cut lots, client messages
' and news, plus two enum-backed field types. Every table builds its typed fields as instance
' members, each given Me so it attaches to the owning table. Its constructor then links any
' foreign table and runs GiveFieldNameAndAlias, ActivateTables and ActivateFields in that order.
' The enum field classes move between a stored member name, its integer position and a caption
' list given index for index.
Imports FXClientUDLL.QuabeTec
Imports FXClientUDLL.SF

Public Class LimitOrder
    Inherits ISTable

    Public LimitOrderNumber As New ISNumber(SF.LW.LimitOrderNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
    Public User_id As New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, False, True, True)
    Public Product As New ISString(SF.LW.Product(SF.LW.L), Me, "", False, False, True, True)
    Public BuyorSell As New ISBoolean(SF.LW.BuyOrSell(SF.LW.L), Me, "", False, False)
    Public UpperLimit As New ISNumber(SF.LW.UpperLimitPrice(SF.LW.L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public LowerLimit As New ISNumber(SF.LW.LowerLimitPrice(SF.LW.L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public StopProfitLimit As New ISNumber(SF.LW.StopProfit(SF.LW.L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public StopLossLimit As New ISNumber(SF.LW.StopLoss(SF.LW.L), Me, NumberType.DecimalNumber, False, "0", True, False, False, False)
    Public FinalTransactionNumber As New ISNumber(SF.LW.TransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", True, False, False, False)
    Public PliqTransactionNumber As New ISNumber(SF.LW.PliqTransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", True, False, False, False)
    Public Lots As New ISNumber(SF.LW.Lots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public PlaceDate As New ISDateTime(SF.LW.PlaceDate(SF.LW.L), Me, True, "0", True, False)
    Public UpdateDate As New ISDateTime(SF.LW.UpdateDate(SF.LW.L), Me, True, "0", True, False)
    Public ReachedDate1 As New ISDateTime(SF.LW.ReachedDate1(SF.LW.L), Me, True, "0", True, False)
    Public ReachedDate2 As New ISDateTime(SF.LW.ReachedDate2(SF.LW.L), Me, True, "0", True, False)
    ''' <summary>
    ''' The ReachStatus and Duration fields start at the member names "Pending" and "OneDay", the
    ''' defaults their constructors pass to the base.
    ''' </summary>
    Public ReachStatus As New ISEnumReachStatus(SF.LW.ReachStatus(SF.LW.L), Me)
    Public Duration As New ISEnumDuration(SF.LW.Duration(SF.LW.L), Me)
    Public LimitOrderType As New ISEnumAutoNewPliq(SF.LW.LimitOrderType(SF.LW.L), Me)
    Public DeleteDate As New ISDateTime(SF.LW.DeleteDate(SF.LW.L), Me, True, "0", True, False)
    ''' <summary>
    ''' Every LimitOrder creates its own ClientUser with no system argument; the constructor joins
    ''' it to this table through User_id.
    ''' </summary>
    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        ' In VB, MyBase.New runs first and the field initializers run next, before the rest of
        ' this body. So every field above already exists and is attached to Me when
        ' AddForeignTable receives {User_id}.
        MyBase.new(SF.LW.LimitOrder(SF.LW.L), ISys)
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class ISEnumReachStatus
    Inherits ISEnumStringWithLW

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

    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable)
        ' The caption array has one entry per enum member in declaration order, so Pending is 0
        ' and LowerProfit is 10. A new member needs its caption at the same index.
        MyBase.New(myCaptionname, aISTable, ReachStatus.Pending.ToString, GetType(ReachStatus), New String()() {SF.LW.Pending, SF.LW.Upper, SF.LW.Lower, SF.LW.DeleteByClient, SF.LW.DeleteByDealer, SF.LW.DeleteByPliq, SF.LW.DeleteByServer, SF.LW.UpperLoss, SF.LW.UpperProfit, SF.LW.LowerLoss, SF.LW.LowerProfit})
    End Sub

    Public Property EnumValue() As ReachStatus
        Get
            ' The stored integer is cast back to the enum. For example, 2 reads as Lower and 8
            ' reads as UpperProfit.
            Return CType(EnumIntegerValue, ReachStatus)
        End Get
        Set(ByVal value As ReachStatus)
            EnumIntegerValue = value
        End Set
    End Property

    Public Function CompareDataRowValue(ByVal dr As Silverlight.DataRow, ByVal value As ReachStatus) As Boolean
        ' The row's value under this field's Alias is compared with the member name, not its
        ' integer or caption. For example, Upper matches only a cell holding "Upper".
        Return dr([Alias]) = value.ToString
    End Function
End Class

Public Class ISEnumDuration
    Inherits ISEnumStringWithLW

    Public Enum Duration
        OneDay
        OneWeek
    End Enum

    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable)
        ' The two captions line up with OneDay = 0 and OneWeek = 1.
        MyBase.New(myCaptionname, aISTable, Duration.OneDay.ToString, GetType(Duration), New String()() {SF.LW.OneDay, SF.LW.OneWeek})
    End Sub

    Public Property EnumValue() As Duration
        Get
            Return CType(EnumIntegerValue, Duration)
        End Get
        Set(ByVal value As Duration)
            EnumIntegerValue = value
        End Set
    End Property

    Public Function CompareDataRowValue(ByVal dr As Silverlight.DataRow, ByVal value As Duration) As Boolean
        ' The row is matched on the member name, so OneWeek compares against the text "OneWeek".
        Return dr([Alias]) = value.ToString
    End Function
End Class

''' <summary>
''' This table has no foreign table, so its constructor skips AddForeignTable and goes straight to
''' the three setup calls.
''' </summary>
Public Class LoginLogoutRecordLog
    Inherits ISTable

    Public ConnectionNumber As New ISNumber(SF.LW.ConnectionNumber(SF.LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public User_ID As New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, False, True, True)
    Public UserType As New ISString(SF.LW.UserType(SF.LW.L), Me, "", False, False, True, True)
    Public InternetIP As New ISString(SF.LW.InternetIP(SF.LW.L), Me, "", False, False, True, True)
    Public RemoteIP As New ISString(SF.LW.RemoteIP(SF.LW.L), Me, "", False, False, True, True)
    ''' <summary>
    ''' These caption keys differ from the field names. EventType uses Role, EventTime uses Date_,
    ''' and EventDescription uses Content.
    ''' </summary>
    Public EventType As New ISString(SF.LW.Role(SF.LW.L), Me, "", False, False, True, True)
    Public EventTime As New ISDateTime(SF.LW.Date_(SF.LW.L), Me, True, "0", False, False)
    Public EventDescription As New ISString(SF.LW.Content(SF.LW.L), Me, "", False, False, True, True)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.LW.LoginLogoutRecordLog(SF.LW.L), ISys)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class MarginCutLots
    Inherits ISTable

    ''' <summary>
    ''' Unlike LimitOrder, User_id and Product here pass True as their second flag.
    ''' </summary>
    Public User_id As New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, True, True, True)
    Public Product As New ISString(SF.LW.Product(SF.LW.L), Me, "", False, True, True, True)

    Public BuyLots As New ISNumber(SF.LW.BuyLots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public SellLots As New ISNumber(SF.LW.SellLots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NetLots As New ISNumber(SF.LW.NetLots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public CutPrice As New ISNumber(SF.LW.CutPrice(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)

    ''' <summary>
    ''' The ClientUser link uses the same form as in LimitOrder: joined on User_id with both
    ''' trailing flags False.
    ''' </summary>
    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        ' The table name is a fixed literal rather than a value read through the same lookup the
        ' other tables use.
        MyBase.new("斬倉價", ISys)
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub


End Class

Public Class MessageToClient
    Inherits ISTable

    Public MessageNumber As New ISNumber(SF.LW.MessageNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, True, False)
    ''' <summary>
    ''' User_id is the only field here that passes True as its first flag.
    ''' </summary>
    Public User_id As New ISString(SF.LW.User_id(SF.LW.L), Me, "", True, False, True, True)
    Public Subject As New ISString(SF.LW.Subject(SF.LW.L), Me, "", False, False, True, True)
    Public MainText As New ISString(SF.LW.MainText(SF.LW.L), Me, "", False, False, True, True)
    Public SendDate As New ISDateTime(SF.LW.SendDate(SF.LW.L), Me, True, "0", False, False)
    Public ForeignClientUser As New ClientUser(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.LW.MessageToClient(SF.LW.L), ISys)
        ' This link passes True as its third argument, while LimitOrder and MarginCutLots pass
        ' False there.
        CTC(Me).AddForeignTable(ForeignClientUser, {User_id}, True, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class

Public Class News
    Inherits ISTable

    Public NewsNumber As New ISNumber(SF.LW.NewsNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, True, False)
    Public Date_ As New ISDateTime(SF.LW.Date_(SF.LW.L), Me, True, "0", False, False)
    Public Subject As New ISString(SF.LW.Subject(SF.LW.L), Me, "", False, False, True, True)
    Public MainText As New ISString(SF.LW.MainText(SF.LW.L), Me, "", False, False, True, True)
    Public GroupName As New ISString(SF.LW.GroupName(SF.LW.L), Me, "", False, False, True, True)
    ''' <summary>
    ''' The Group_ instance is created with no system argument and is joined through GroupName
    ''' below.
    ''' </summary>
    Public ForeignGroup As New Group_(Nothing)
    Sub New(Optional ByVal ISys As QuabeTec.ISystem = Nothing)
        MyBase.new(SF.LW.News(SF.LW.L), ISys)
        ' As in MessageToClient, the third argument is True. The key array holds the single
        ' GroupName field, which already exists because field initializers ran after MyBase.New.
        CTC(Me).AddForeignTable(ForeignGroup, {GroupName}, True, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub


End Class
