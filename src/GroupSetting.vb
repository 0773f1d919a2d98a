' Defines trading settings for each group and product pair. These include markup, spread, timeout,
' accept ranges for limit and stop-limit orders, margin per lot and per locked lot, lot size
' limits, an auto-accept lot count, and switches for order kinds and position locks. Each row
' pairs a GroupName from Group_ with a Product record. Both links are set up in the constructor,
' which runs after every field initializer, so the key fields and foreign table objects already
' exist when they are used.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class GroupSetting
    Inherits ISTable
    Public GroupName As ISString = New ISString(LW.GroupName(LW.L), Me, "", False, True, True, True)
    Public Product As ISString = New ISString(LW.Product(LW.L), Me, "", False, True, True, True)
    Public MarkUp As ISNumber = New ISNumber(LW.MarkUp(LW.L), Me, NumberType.IntegerNumber, True, "0", False, False, False, False)
    Public Spread As ISNumber = New ISNumber(LW.Spread(LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public Safe As ISNumber = New ISNumber(LW.Safe(LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public TimeOut As ISNumber = New ISNumber(LW.TimeOut(LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    ''' <summary>
    ''' Most numeric fields here pass "0", but this one passes "1000". MarginRequiredPerLot below
    ''' also passes "1000", and MarginRequiredPerLockLot passes "100".
    ''' </summary>
    Public LimitOrderMaxAcceptRange As ISNumber = New ISNumber(LW.LimitOrderMaxAcceptRange(LW.L), Me, NumberType.IntegerNumber, False, "1000", False, False, False, False)
    Public LimitOrderMinAcceptRangeMarkUp As ISNumber = New ISNumber(LW.LimitOrderMinAcceptRangeMarkup(LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public StopLimitAcceptRangeMarkUp As ISNumber = New ISNumber(LW.StopLimitAcceptRangeMarkup(LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)

    Public MarginRequiredPerLot As ISNumber = New ISNumber(LW.MarginRequiredPerLot(LW.L), Me, NumberType.IntegerNumber, False, "1000", False, False, False, False)
    Public MarginRequiredPerLockLot As ISNumber = New ISNumber(LW.MarginRequiredPerLockLot(LW.L), Me, NumberType.IntegerNumber, False, "100", False, False, False, False)

    ''' <summary>
    ''' The lot fields use DecimalNumber rather than IntegerNumber, so they can hold fractional
    ''' values such as the "0.1" passed here and for MinLotsPerDeal.
    ''' </summary>
    Public LotsMultiplier As ISNumber = New ISNumber(LW.LotsMultiplier(LW.L), Me, NumberType.DecimalNumber, False, "0.1", False, False, False, False)
    Public MaxLotsPerDeal As ISNumber = New ISNumber(LW.MaxLotsPerDeal(LW.L), Me, NumberType.DecimalNumber, False, "30", False, False, False, False)
    Public MinLotsPerDeal As ISNumber = New ISNumber(LW.MinLotsPerDeal(LW.L), Me, NumberType.DecimalNumber, False, "0.1", False, False, False, False)

    Public AllowLimitOrder As ISBoolean = New ISBoolean(LW.AllowLimitOrder(LW.L), Me, "true", False, False)
    Public AllowAdvancedLimitOrder As ISBoolean = New ISBoolean(LW.AllowAdvancedLimitOrder(LW.L), Me, "true", False, False)
    Public AllowPositionLock As ISBoolean = New ISBoolean(LW.AllowPositionLock(LW.L), Me, "true", False, False)
    Public AllowOneDayLimitOrder As ISBoolean = New ISBoolean(LW.AllowOneDayLimitOrder(LW.L), Me, "true", False, False)
    Public AllowOneWeekLimitOrder As ISBoolean = New ISBoolean(LW.AllowOneWeekLimitOrder(LW.L), Me, "true", False, False)
    Public AutoAcceptDealLots As ISNumber = New ISNumber(LW.AutoAcceptDealLots(LW.L), Me, NumberType.DecimalNumber, False, "2", False, False, False, False)

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        ' The table name here is a literal string, not an LW lookup as in the other table classes.
        MyBase.New("組別設定", a)
        ' The group link passes True as its third argument, while the product link passes False.
        ' Both pass False as the fourth.
        CTC(Me).AddForeignTable(ForeignGroup, New ISField() {GroupName}, True, False)
        CTC(Me).AddForeignTable(ForeignProduct, New ISField() {Product}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public ForeignGroup As New Group_()
    Public ForeignProduct As New Product
End Class
