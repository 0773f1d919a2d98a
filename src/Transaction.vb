' Transaction_ describes a transaction table whose fields take their captions from SF.LW indexed
' by SF.LW.L. It links four foreign tables through its user, product and two limit-number fields.
' It gives aliases to the nested tables reached more than once, then names and activates
' everything. ISEnumAutoNewPliq stores a three-state value as a string and converts it to and from
' a small enum. The constructor's order matters: fields first, then foreign links, then aliases,
' then activation.
Imports FXClientUDLL.QuabeTec

Public Class Transaction_
    Inherits ISTable

    Public TransactionNumber As ISNumber 
    Public User_id As ISString
    Public Product As ISString
    Public Lots As ISNumber
    Public NonSettledLots As ISNumber
    Public Price As ISNumber
    Public MarketPrice As ISNumber
    Public LotsPrice As ISNumber
    Public TransactionType As ISEnumAutoNewPliq
    Public TransactionDate As ISDateTime
	Public SystemDate As ISDateTime
    Public BuyorSell As ISBoolean
    Public IsCancel As ISBoolean
    Public CommissionMarkUp As ISNumber
    Public StopLossLimitNumber As ISNumber
    Public StopProfitLimitNumber As ISNumber
    Public ForeignClientUser As ClientUser
    Public ForeignStopLossLimit As LimitOrder
    Public ForeignStopProfitLimit As LimitOrder
    Public ForeignProduct As Product

    Public Sub New(Optional ByVal s As ISystem = Nothing)
        ' s may be Nothing and is handed straight to the base table.
        MyBase.New("成交記錄", s)

        ' TransactionNumber and the two limit numbers are LongNumber, the amounts are
        ' DecimalNumber and CommissionMarkUp is IntegerNumber.
        TransactionNumber = New ISNumber(SF.LW.TransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
        User_id = New ISString(SF.LW.User_id(SF.LW.L), Me,"",False,False,True, True)
        Product = New ISString(SF.LW.Product(SF.LW.L), Me, "", False, False, True, True)
        Lots = New ISNumber(SF.LW.Lots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        NonSettledLots = New ISNumber(SF.LW.NonSettledLots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        Price = New ISNumber(SF.LW.Price(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        MarketPrice = New ISNumber(SF.LW.MarketPrice(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        LotsPrice = New ISNumber(SF.LW.LotsPrice(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        TransactionType = New ISEnumAutoNewPliq(SF.LW.TransactionType(SF.LW.L), Me)
        TransactionDate = New ISDateTime(SF.LW.TransactionDate(SF.LW.L), Me, True, "0", False, False)
        SystemDate = New ISDateTime(SF.LW.SystemDate(SF.LW.L), Me, False, "0", False, False)
        BuyorSell = New ISBoolean(SF.LW.BuyOrSell(SF.LW.L), Me, "", False, False)
        IsCancel = New ISBoolean(SF.LW.IsCancel(SF.LW.L), Me, "", False, False)
        CommissionMarkUp = New ISNumber(SF.LW.CommissionMarkUp(SF.LW.L), Me, NumberType.IntegerNumber, True, "0", False, False, False, False)
        ' The two limit-number fields are the keys that link to the two LimitOrder tables further
        ' down.
        StopLossLimitNumber = New ISNumber(SF.LW.StopLosslLimitNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", True, False, False, False)
        StopProfitLimitNumber = New ISNumber(SF.LW.StopProfitLimitNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", True, False, False, False)

        ' The foreign tables are built with no ISystem and are tied to this table only through
        ' AddForeignTable below.
        ForeignClientUser = New ClientUser(Nothing)
        ForeignStopLossLimit = New LimitOrder(Nothing)
        ForeignStopProfitLimit = New LimitOrder(Nothing)
        ForeignProduct = New Product(Nothing)
        ' Each call pairs one foreign table with the field array that keys it, so the key fields
        ' must already exist.
        CTC(Me).AddForeignTable(ForeignClientUser, New ISField() {User_id}, False, False)
        CTC(Me).AddForeignTable(ForeignStopLossLimit, New ISField() {StopLossLimitNumber}, False, False)
        CTC(Me).AddForeignTable(ForeignStopProfitLimit, New ISField() {StopProfitLimitNumber}, False, False)
        CTC(Me).AddForeignTable(ForeignProduct, New ISField() {Product}, False, False)

        ' Both limit tables are LimitOrder, and each carries its own client, group, interest group
        ' and agent. The main client also has an interest group and an agent. Distinct aliases
        ' give each of these paths its own name.
        CTC(ForeignStopLossLimit).SetAlias("StopLossLimit")
        CTC(ForeignStopProfitLimit).SetAlias("StopProfitLimit")
        CTC(ForeignStopLossLimit.ForeignClientUser).SetAlias("LossLimitClient")
        CTC(ForeignStopProfitLimit.ForeignClientUser).SetAlias("ProfitLimitClient")
        CTC(ForeignStopLossLimit.ForeignClientUser.ForeignGroup).SetAlias("LossLimitGroup")
        CTC(ForeignStopProfitLimit.ForeignClientUser.ForeignGroup).SetAlias("ProfitLimitGroup")
        CTC(ForeignClientUser.ForeignInterestGroup).SetAlias("ClientInterest")
        CTC(ForeignStopLossLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("LimitLInterest")
        CTC(ForeignStopProfitLimit.ForeignClientUser.ForeignInterestGroup).SetAlias("LimitPInterest")
        CTC(ForeignClientUser.ForeignAgent).SetAlias("ClientAgent")
        CTC(ForeignStopLossLimit.ForeignClientUser.ForeignAgent).SetAlias("LimitLAgent")
        CTC(ForeignStopProfitLimit.ForeignClientUser.ForeignAgent).SetAlias("LimitPAgent")
        ' Names and aliases are assigned only after every SetAlias call, and tables are activated
        ' before fields.
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

End Class


Partial Public Class ISEnumAutoNewPliq
    Inherits ISEnumStringWithLW

    ''' <summary>
    ''' The values 0, 1 and 2 match the order of the string arrays passed to the base constructor.
    ''' </summary>
    Enum AutoNewPliqtSatus
        Auto = 0
        [New] = 1
        Pliq = 2
    End Enum

    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable)
        ' The default stored value is "Auto", and the three caption arrays follow the enum order.
        MyBase.New(myCaptionname, aISTable, AutoNewPliqtSatus.Auto.ToString, GetType(AutoNewPliqtSatus), New String()() {SF.LW.Auto, SF.LW.[New], SF.LW.Pliq})
    End Sub

    ''' <summary>
    ''' Compares the row's value in the column named by Alias with each entry of PriStrings and
    ''' returns the matching index as the enum. If PriStrings(2) matches, the result is Pliq. With
    ''' no match, the loop ends and the function returns its default, Auto.
    ''' </summary>
    Public Function getValueFromRow(ByVal dr As Silverlight.DataRow) As AutoNewPliqtSatus
        Dim i As Integer
        For i = 0 To PriStrings.Length - 1
            If dr.Item([Alias]) = PriStrings(i) Then
                Return i
            End If
        Next
    End Function

    ''' <summary>
    ''' Exposes EnumIntegerValue as the typed enum, converting in both directions.
    ''' </summary>
    Public Property EnumValue() As AutoNewPliqtSatus
        Get
            Return Me.EnumIntegerValue
        End Get
        Set(ByVal Value As AutoNewPliqtSatus)
            Me.EnumIntegerValue = Value
        End Set
    End Property

End Class
